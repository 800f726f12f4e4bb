<?xml version="1.0" encoding="utf-8"?>
<!-- Distinta, "Salva XML" del formato UniEM precedente: riporta la denuncia mostrata alla forma dello schema di
     input (UNIEMensind.xsd), senza namespace e senza gli attributi aggiunti in uscita. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>
	<xsl:strip-space elements="*"/>

	<xsl:template match="*">
		<xsl:element name="{local-name()}">
			<xsl:copy-of select="@*[not(name() = 'VersProt' or name() = 'DataElaborazione')]"/>
			<xsl:apply-templates/>
		</xsl:element>
	</xsl:template>
</xsl:stylesheet>
