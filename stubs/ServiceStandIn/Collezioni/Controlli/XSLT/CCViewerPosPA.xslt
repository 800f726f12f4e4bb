<?xml version="1.0" encoding="utf-8"?>
<!-- Mostra dati aziendali (posizioni PA): pagina HTML di CarContr_PosPA.xml (CaratteristicheContributivePubblicoResult),
     un rigo per azienda e per ente di appartenenza, con i controlli dell'ente. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="html" encoding="utf-8"/>

	<xsl:template match="/">
		<html>
			<head><title>Posizioni della pubblica amministrazione</title></head>
			<body style="font-family:Arial;font-size:10pt">
				<h3>Posizioni della pubblica amministrazione</h3>
				<table border="1" cellspacing="0" cellpadding="3">
					<tr><th>CF ente</th><th>Progressivo</th><th>Periodo</th><th>Tipo ente</th><th>Natura giuridica</th><th>Classificazione</th><th>Controlli</th></tr>
					<xsl:for-each select="/*/azienda | /*/azienda/enti/ente">
						<tr>
							<td><xsl:value-of select="codFiscEnteDich"/></td>
							<td><xsl:value-of select="codInpdapEnteDich"/></td>
							<td><xsl:value-of select="ancestor-or-self::azienda/annoMeseDenuncia"/></td>
							<td><xsl:value-of select="car_cont_pub/cod_ente/tipoEnte"/></td>
							<td><xsl:value-of select="car_cont_pub/cod_ente/descNaturaGiuridica"/></td>
							<td><xsl:value-of select="car_cont_pub/cod_ente/descClassificazione"/></td>
							<td>
								<xsl:for-each select="car_cont_pub/cod_ente/controlli/controllo">
									<xsl:value-of select="descTipoControllo"/>:
									<xsl:for-each select="attrs/attr"><xsl:value-of select="attributo"/>=<xsl:value-of select="codice"/><xsl:text> </xsl:text></xsl:for-each><br/>
								</xsl:for-each>
							</td>
						</tr>
					</xsl:for-each>
				</table>
			</body>
		</html>
	</xsl:template>
</xsl:stylesheet>
