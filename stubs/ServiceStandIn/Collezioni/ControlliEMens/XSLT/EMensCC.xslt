<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 2, EMens: copia la denuncia e dà a ogni ListaDenunceIndividuali senza CSC le caratteristiche contributive
     (CSC e CA) della risposta del servizio (CarContr\CarContr.xml scritto da CarContrEMens2, righe PosContributiva
     per Matricola e AnnoMese "aaaa-mm") con FenviRio.NodoEMensCCNew. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
	xmlns:ext="urn:INPSExtObjects" exclude-result-prefixes="ext">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>
	<xsl:strip-space elements="*"/>

	<xsl:template match="@* | node()">
		<xsl:copy><xsl:apply-templates select="@* | node()"/></xsl:copy>
	</xsl:template>

	<xsl:template match="ListaDenunceIndividuali[not(CaratteristicheContributive/CSC)]">
		<xsl:copy>
			<xsl:apply-templates select="@* | Matricola"/>
			<xsl:copy-of select="ext:NodoEMensCCNew(string(Matricola), string(../AnnoMeseDenuncia))"/>
			<xsl:apply-templates select="DenunciaIndividuale"/>
		</xsl:copy>
	</xsl:template>
</xsl:stylesheet>
