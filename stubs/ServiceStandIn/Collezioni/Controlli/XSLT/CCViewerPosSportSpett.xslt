<?xml version="1.0" encoding="utf-8"?>
<!-- Mostra dati aziendali (Posizioni sportivi e spettacolo (ex Enpals)): pagina HTML delle righe /*/PosSportSpet della risposta del servizio, una colonna per campo. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="html" encoding="utf-8"/>

	<xsl:template match="/">
		<html>
			<head><title>Posizioni sportivi e spettacolo (ex Enpals)</title></head>
			<body style="font-family:Arial;font-size:10pt">
				<h3>Posizioni sportivi e spettacolo (ex Enpals)</h3>
				<xsl:variable name="righe" select="/*/PosSportSpet"/>
				<table border="1" cellspacing="0" cellpadding="3">
					<tr><xsl:for-each select="$righe[1]/*"><th><xsl:value-of select="local-name()"/></th></xsl:for-each></tr>
					<xsl:for-each select="$righe">
						<tr><xsl:for-each select="*"><td><xsl:value-of select="."/></td></xsl:for-each></tr>
					</xsl:for-each>
				</table>
			</body>
		</html>
	</xsl:template>
</xsl:stylesheet>
