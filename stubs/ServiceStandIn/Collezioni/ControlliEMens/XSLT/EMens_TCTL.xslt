<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 1: prepara il file EMens da validare (Temp\<nome>_UNIEMensTCTL.xml). Copia la denuncia togliendo commenti e
     istruzioni di elaborazione e gli spazi fuori dai valori; il resto passa invariato alla validazione. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>
	<xsl:strip-space elements="*"/>

	<xsl:template match="@* | * | text()">
		<xsl:copy><xsl:apply-templates select="@* | * | text()"/></xsl:copy>
	</xsl:template>
</xsl:stylesheet>
