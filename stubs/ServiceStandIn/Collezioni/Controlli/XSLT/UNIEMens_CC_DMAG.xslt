<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 2, PosAgri: copia la denuncia e aggiunge a ogni PosAgri il CarContrDMAG della risposta del servizio
     (CarContr_DMAG\CarContr_DMAG.xml, righe PosDMAGCC per CIDA e AnnoMeseDenuncia "aaaamm") letto con
     FenviRio.NodoUniEMensCCDMAG. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
	xmlns:ext="urn:INPSExtObjects" exclude-result-prefixes="ext">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>
	<xsl:strip-space elements="*"/>

	<xsl:template match="@* | node()">
		<xsl:copy><xsl:apply-templates select="@* | node()"/></xsl:copy>
	</xsl:template>

	<xsl:template match="PosAgri[not(CarContrDMAG)]">
		<xsl:copy>
			<xsl:apply-templates select="@* | Forzature | CIDA | CIDASomministrata | TipoManodopera"/>
			<xsl:copy-of select="ext:NodoUniEMensCCDMAG(string(CIDA), string(../AnnoMeseDenuncia))"/>
			<xsl:apply-templates select="DenunciaAgriIndividuale"/>
		</xsl:copy>
	</xsl:template>
</xsl:stylesheet>
