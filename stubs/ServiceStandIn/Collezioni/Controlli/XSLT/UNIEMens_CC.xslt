<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 2, posizioni contributive: copia la denuncia e dà a ogni PosContributiva senza CSC le caratteristiche
     contributive prese dalla risposta del servizio (CarContr\CarContr.xml, righe PosContributiva per Matricola e
     AnnoMese "aaaa-mm") con FenviRio.NodoUniEMensCCNew. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
	xmlns:ext="urn:INPSExtObjects" exclude-result-prefixes="ext">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>
	<xsl:strip-space elements="*"/>

	<xsl:template match="@* | node()">
		<xsl:copy><xsl:apply-templates select="@* | node()"/></xsl:copy>
	</xsl:template>

	<xsl:template match="PosContributiva[not(CaratteristicheContributive/CSC)]">
		<xsl:copy>
			<xsl:apply-templates select="@* | Matricola"/>
			<xsl:copy-of select="ext:NodoUniEMensCCNew(string(Matricola), string(../AnnoMeseDenuncia))"/>
			<xsl:apply-templates select="node()[not(self::Matricola or self::CaratteristicheContributive)]"/>
		</xsl:copy>
	</xsl:template>
</xsl:stylesheet>
