<?xml version="1.0" encoding="utf-8"?>
<!-- Utilità, distinta EMens: pagina HTML della denuncia contenuta in un file .UniEM (senza namespace). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="html" encoding="utf-8"/>
	<xsl:param name="NomeFile"/>
	<xsl:param name="PercorsoFileXML"/>

	<xsl:template match="/">
		<html>
			<head><title>Distinta EMens</title></head>
			<body style="font-family:Arial;font-size:10pt">
				<h3>Distinta EMens del file <xsl:value-of select="$NomeFile"/></h3>
				<p>Versione protocollo <xsl:value-of select="/*/@VersProt"/> - elaborato il <xsl:value-of select="/*/@DataElaborazione"/><br/>
				Mittente: <xsl:value-of select="/*/DatiMittente/CFPersonaMittente"/> - <xsl:value-of select="/*/DatiMittente/RagSocMittente"/></p>
				<xsl:for-each select="/*/Azienda">
					<h4>Azienda <xsl:value-of select="CFAzienda"/> - <xsl:value-of select="RagSocAzienda"/> - periodo <xsl:value-of select="AnnoMeseDenuncia"/></h4>
					<xsl:for-each select="ListaDenunceIndividuali">
						<p>Matricola <xsl:value-of select="Matricola"/> - CSC <xsl:value-of select="CaratteristicheContributive/CSC"/></p>
						<table border="1" cellspacing="0" cellpadding="3">
							<tr><th>CF lavoratore</th><th>Cognome e nome</th><th>Qualifica</th><th>Tipo contr.</th><th>Imponibile</th><th>Settimane</th></tr>
							<xsl:for-each select="DenunciaIndividuale">
								<tr>
									<td><xsl:value-of select="CFLavoratore"/></td>
									<td><xsl:value-of select="Cognome"/><xsl:text> </xsl:text><xsl:value-of select="Nome"/></td>
									<td><xsl:value-of select="Qualifica1"/>-<xsl:value-of select="Qualifica2"/></td>
									<td><xsl:value-of select="TipoContribuzione"/></td>
									<td><xsl:value-of select="Imponibile"/></td>
									<td><xsl:value-of select="SettimaneUtili"/></td>
								</tr>
							</xsl:for-each>
						</table>
					</xsl:for-each>
				</xsl:for-each>
			</body>
		</html>
	</xsl:template>
</xsl:stylesheet>
