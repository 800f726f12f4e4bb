<?xml version="1.0" encoding="utf-8"?>
<!-- Esporta dati aziendali (Posizioni agricole (DMAG)) in CSV: intestazione e una riga per ogni /*/PosDMAGCC della risposta del servizio, campi
     separati da List_Separator (il separatore di elenco della cultura dell'utente) e racchiusi tra virgolette. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="text" encoding="utf-8"/>
	<xsl:param name="List_Separator" select="';'"/>

	<xsl:template match="/">
		<xsl:variable name="righe" select="/*/PosDMAGCC"/>
		<xsl:for-each select="$righe[1]/*">
			<xsl:if test="position() &gt; 1"><xsl:value-of select="$List_Separator"/></xsl:if>
			<xsl:value-of select="local-name()"/>
		</xsl:for-each>
		<xsl:text>&#13;&#10;</xsl:text>
		<xsl:for-each select="$righe">
			<xsl:for-each select="*">
				<xsl:if test="position() &gt; 1"><xsl:value-of select="$List_Separator"/></xsl:if>
				<xsl:text>"</xsl:text><xsl:value-of select="translate(., '&quot;', &quot;'&quot;)"/><xsl:text>"</xsl:text>
			</xsl:for-each>
			<xsl:text>&#13;&#10;</xsl:text>
		</xsl:for-each>
	</xsl:template>
</xsl:stylesheet>
