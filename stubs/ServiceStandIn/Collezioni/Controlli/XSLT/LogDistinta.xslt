<?xml version="1.0" encoding="utf-8"?>
<!-- Utilità, distinta: pagina HTML della denuncia contenuta in un file .UniEM (senza namespace). Le descrizioni
     delle qualifiche vengono da Codici.xml nella cartella PercorsoFileXML (Controlli\XML). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="html" encoding="utf-8"/>
	<xsl:param name="NomeFile"/>
	<xsl:param name="PercorsoFileXML"/>

	<xsl:variable name="cartella" select="translate($PercorsoFileXML, '\', '/')"/>
	<xsl:variable name="uriCodici">
		<xsl:choose>
			<xsl:when test="starts-with($cartella, '/')">file://<xsl:value-of select="$cartella"/>/Codici.xml</xsl:when>
			<xsl:otherwise>file:///<xsl:value-of select="$cartella"/>/Codici.xml</xsl:otherwise>
		</xsl:choose>
	</xsl:variable>
	<xsl:variable name="codici" select="document($uriCodici)/Codici"/>

	<xsl:template match="/">
		<html>
			<head><title>Distinta</title></head>
			<body style="font-family:Arial;font-size:10pt">
				<h3>Distinta del file <xsl:value-of select="$NomeFile"/></h3>
				<p>Versione protocollo <xsl:value-of select="/*/@VersProt"/> - elaborato il <xsl:value-of select="/*/@DataElaborazione"/><br/>
				Mittente: <xsl:value-of select="/*/DatiMittente/CFPersonaMittente"/> - <xsl:value-of select="/*/DatiMittente/RagSocMittente"/></p>
				<xsl:for-each select="/*/Azienda">
					<h4>Azienda <xsl:value-of select="CFAzienda"/> - <xsl:value-of select="RagSocAzienda"/> - periodo <xsl:value-of select="AnnoMeseDenuncia"/></h4>
					<xsl:for-each select="PosContributiva">
						<p>Matricola <xsl:value-of select="Matricola"/> - CSC <xsl:value-of select="CaratteristicheContributive/CSC"/></p>
						<table border="1" cellspacing="0" cellpadding="3">
							<tr><th>CF lavoratore</th><th>Cognome e nome</th><th>Qualifica</th><th>Tipo contr.</th><th>Imponibile</th><th>Giorni</th><th>Forzata</th></tr>
							<xsl:for-each select="DenunciaIndividuale">
								<xsl:variable name="q1" select="string(Qualifica1)"/>
								<tr>
									<td><xsl:value-of select="CFLavoratore"/></td>
									<td><xsl:value-of select="Cognome"/><xsl:text> </xsl:text><xsl:value-of select="Nome"/></td>
									<td><xsl:value-of select="$q1"/><xsl:text> </xsl:text><xsl:value-of select="$codici/Qualifica1/Elemento[Cod = $q1]/Descrizione"/></td>
									<td><xsl:value-of select="TipoContribuzione"/></td>
									<td><xsl:value-of select="Imponibile"/></td>
									<td><xsl:value-of select="GiorniRetribuiti"/></td>
									<td><xsl:if test="@Forzato = '1'">Sì</xsl:if></td>
								</tr>
							</xsl:for-each>
						</table>
						<xsl:for-each select="DenunciaAziendale/RigaQB | DenunciaAziendale/RigaQD">
							<p>Quadro <xsl:value-of select="substring(local-name(), 5)"/>: codice <xsl:value-of select="Codice"/>, importo <xsl:value-of select="Importo"/></p>
						</xsl:for-each>
					</xsl:for-each>
					<xsl:for-each select="ListaPosPA">
						<p>Posizione PA <xsl:value-of select="PRGAZIENDA"/>: <xsl:value-of select="count(DenunciaPA)"/> dipendenti</p>
					</xsl:for-each>
					<xsl:for-each select="PosSportSpet">
						<p>Sportivi e spettacolo, gruppo <xsl:value-of select="CodiceGruppo"/> attività <xsl:value-of select="NumeroAttivita"/> (<xsl:value-of select="Denominazione"/>): <xsl:value-of select="count(LavoratoreSportSpet)"/> lavoratori</p>
					</xsl:for-each>
					<xsl:for-each select="PosAgri">
						<p>Posizione agricola CIDA <xsl:value-of select="CIDA"/> (<xsl:value-of select="TipoManodopera"/>): <xsl:value-of select="count(DenunciaAgriIndividuale)"/> lavoratori</p>
					</xsl:for-each>
				</xsl:for-each>
			</body>
		</html>
	</xsl:template>
</xsl:stylesheet>
