<?xml version="1.0" encoding="utf-8"?>
<!-- Esito, fase 3 (Log e LogGravita): pagina HTML dell'EsitoControlli scritto da UNIEMens.xslt, un rigo per
     Errore con gravità, contesto e i Valore della chiave. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="html" encoding="utf-8"/>
	<xsl:param name="NomeFile"/>

	<xsl:template match="/">
		<html>
			<head><title>Controlli estesi</title></head>
			<body style="font-family:Arial;font-size:10pt">
				<h3>Controlli estesi</h3>
				<p>
					Errori bloccanti (gravità 3): <xsl:value-of select="count(//Errore[@gravita = '3' or not(@gravita)])"/> -
					Errori forzabili (gravità 2): <xsl:value-of select="count(//Errore[@gravita = '2'])"/> -
					Segnalazioni (gravità 1): <xsl:value-of select="count(//Errore[@gravita = '1'])"/>
				</p>
				<table border="1" cellspacing="0" cellpadding="3">
					<tr><th>Gravità</th><th>Contesto</th><th>Dati</th><th>Errore</th></tr>
					<xsl:for-each select="//Errore">
						<xsl:sort select="@gravita" order="descending"/>
						<tr>
							<td><xsl:value-of select="@gravita"/></td>
							<td><xsl:value-of select="@contesto"/></td>
							<td>
								<xsl:for-each select="Valore[@valore != 'Cod. Errore']">
									<xsl:value-of select="@valore"/>: <xsl:value-of select="."/><br/>
								</xsl:for-each>
							</td>
							<td><xsl:value-of select="Valore[@valore = 'Cod. Errore']"/></td>
						</tr>
					</xsl:for-each>
				</table>
			</body>
		</html>
	</xsl:template>
</xsl:stylesheet>
