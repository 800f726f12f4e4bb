<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 4: dà alla denuncia da trasmettere il namespace della versione di protocollo,
     http://schemas.inps.it/uniemens/{VersProt della radice}; la distinta (Utilità) lo toglie di nuovo prima di
     mostrarla. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>
	<xsl:strip-space elements="*"/>

	<xsl:variable name="ns" select="concat('http://schemas.inps.it/uniemens/', /*/@VersProt)"/>

	<xsl:template match="*">
		<xsl:element name="{local-name()}" namespace="{$ns}">
			<xsl:copy-of select="@*"/>
			<xsl:apply-templates/>
		</xsl:element>
	</xsl:template>

	<xsl:template match="comment() | processing-instruction()"/>
</xsl:stylesheet>
