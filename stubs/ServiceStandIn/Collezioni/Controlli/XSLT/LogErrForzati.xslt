<?xml version="1.0" encoding="utf-8"?>
<!-- GestGravita: pagina HTML degli errori forzabili (gravità 2) della denuncia indicata dai parametri
     (matr, periodo, cflav, qualif, tc per le denunce individuali e aziendali; cida, cidaSomministrata,
     tipoManodopera per le agricole), letti dall'EsitoControlli di UNIEMens.xslt. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="html" encoding="utf-8"/>
	<xsl:param name="oggi"/>
	<xsl:param name="tipo"/>
	<xsl:param name="matr"/>
	<xsl:param name="periodo"/>
	<xsl:param name="cflav"/>
	<xsl:param name="qualif"/>
	<xsl:param name="tc"/>
	<xsl:param name="cida"/>
	<xsl:param name="cidaSomministrata"/>
	<xsl:param name="tipoManodopera"/>

	<xsl:template match="/">
		<!-- tipo: GestGravita.TipoDenuncia (0 individuale, 1 aziendale, 2 e 3 agricola), come numero o come nome. -->
		<xsl:variable name="t" select="string($tipo)"/>
		<xsl:variable name="agri" select="$t = '2' or $t = '3' or starts-with($t, 'PosAgri')"/>
		<xsl:variable name="aziendale" select="$t = '1' or $t = 'PosContributivaAziendale'"/>
		<xsl:variable name="errori" select="//Errore[@gravita = '2' and Valore[@valore = 'AnnoMeseDenuncia'] = $periodo
			and (($agri and starts-with(@contesto, 'PosAgri') and Valore[@valore = 'CIDA'] = $cida and Valore[@valore = 'TipoManodopera'] = $tipoManodopera)
			  or ($aziendale and contains(@contesto, 'DenunciaAziendale') and Valore[@valore = 'Matricola'] = $matr)
			  or (not($agri or $aziendale) and contains(@contesto, 'DenunciaIndividuale') and Valore[@valore = 'Matricola'] = $matr
			      and Valore[@valore = 'CFLavoratore'] = $cflav and Valore[@valore = 'Qualifica'] = $qualif))]"/>
		<html>
			<head><title>Errori forzabili</title></head>
			<body style="font-family:Arial;font-size:10pt">
				<h3>Denuncia del periodo <xsl:value-of select="$periodo"/></h3>
				<p>
					<xsl:choose>
						<xsl:when test="$agri">Posizione agricola CIDA <xsl:value-of select="$cida"/> (<xsl:value-of select="$tipoManodopera"/>)</xsl:when>
						<xsl:otherwise>
							Matricola <xsl:value-of select="$matr"/>
							<xsl:if test="not($aziendale)"> - lavoratore <xsl:value-of select="$cflav"/>, qualifica <xsl:value-of select="$qualif"/>, tipo contribuzione <xsl:value-of select="$tc"/></xsl:if>
						</xsl:otherwise>
					</xsl:choose>
				</p>
				<table border="1" cellspacing="0" cellpadding="3">
					<tr><th>Contesto</th><th>Errore</th></tr>
					<xsl:for-each select="$errori">
						<tr>
							<td><xsl:value-of select="@contesto"/></td>
							<td><xsl:value-of select="Valore[@valore = 'Cod. Errore']"/></td>
						</tr>
					</xsl:for-each>
				</table>
				<p>Forzatura richiesta il <xsl:value-of select="$oggi"/></p>
			</body>
		</html>
	</xsl:template>
</xsl:stylesheet>
