<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 4: dalla denuncia completata ricava la denuncia da trasmettere (Temp\<nome>_OK.xml). Toglie i dati presi
     dai servizi che non fanno parte della denuncia (CarContrPosPA, CarContrDMAG, e delle caratteristiche
     contributive lascia solo CSC e CA) e segna sulla radice VersProt e la data di elaborazione. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>
	<xsl:strip-space elements="*"/>

	<xsl:param name="oggi"/>
	<xsl:param name="vers"/>
	<xsl:param name="versprot"/>

	<xsl:template match="@* | node()">
		<xsl:copy><xsl:apply-templates select="@* | node()"/></xsl:copy>
	</xsl:template>

	<xsl:template match="comment() | processing-instruction() | CarContrPosPA | CarContrDMAG"/>

	<xsl:template match="CaratteristicheContributive">
		<xsl:copy><xsl:copy-of select="CSC | CA"/></xsl:copy>
	</xsl:template>

	<xsl:template match="/DenunceMensili">
		<DenunceMensili VersProt="{$versprot}" DataElaborazione="{$oggi}">
			<xsl:apply-templates select="node()"/>
		</DenunceMensili>
	</xsl:template>
</xsl:stylesheet>
