<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 2, PosSportSpet: copia la denuncia e completa ogni PosSportSpet senza Denominazione con Denominazione e
     CodiceCategoria della risposta del servizio (CarContr_Enpals\CarContr_Enpals.xml, righe PosSportSpet per
     CodiceGruppo, NumeroAttivita e Periodo "aaaa-mm"), lette con FenviRio.NodoUniEMensCCEnpals_*. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
	xmlns:ext="urn:INPSExtObjects" exclude-result-prefixes="ext">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>
	<xsl:strip-space elements="*"/>

	<xsl:template match="@* | node()">
		<xsl:copy><xsl:apply-templates select="@* | node()"/></xsl:copy>
	</xsl:template>

	<xsl:template match="PosSportSpet[not(Denominazione) or Denominazione = '']">
		<xsl:variable name="gruppo" select="string(CodiceGruppo)"/>
		<xsl:variable name="attivita" select="string(NumeroAttivita)"/>
		<xsl:variable name="am" select="string(../AnnoMeseDenuncia)"/>
		<xsl:copy>
			<xsl:apply-templates select="@* | CodiceGruppo | NumeroAttivita"/>
			<Denominazione><xsl:value-of select="ext:NodoUniEMensCCEnpals_Denominazione($gruppo, $attivita, $am)"/></Denominazione>
			<CodiceCategoria><xsl:value-of select="ext:NodoUniEMensCCEnpals_CodiceCategoria($gruppo, $attivita, $am)"/></CodiceCategoria>
			<xsl:apply-templates select="LavoratoreSportSpet"/>
		</xsl:copy>
	</xsl:template>
</xsl:stylesheet>
