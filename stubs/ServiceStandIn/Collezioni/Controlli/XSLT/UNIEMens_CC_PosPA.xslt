<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 2, ListaPosPA: copia la denuncia e aggiunge a ogni ListaPosPA un CarContrPosPA con i dati dell'ente
     letti (document()) dalla risposta del servizio CarContr_PosPA\CarContr_PosPA.xml, scritta da
     VerifierOracleTranslator.BuildDataContentXML: CaratteristicheContributivePubblicoResult/azienda con
     codFiscEnteDich, codInpdapEnteDich, annoMeseDenuncia e car_cont_pub/cod_ente. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>
	<xsl:strip-space elements="*"/>

	<!-- Relativo a questo foglio: <app>\Controlli\XSLT\..\..\CarContr_PosPA\CarContr_PosPA.xml -->
	<xsl:param name="FileCarContrPosPA" select="'../../CarContr_PosPA/CarContr_PosPA.xml'"/>
	<xsl:variable name="risposta" select="document($FileCarContrPosPA)/CaratteristicheContributivePubblicoResult"/>

	<xsl:template match="@* | node()">
		<xsl:copy><xsl:apply-templates select="@* | node()"/></xsl:copy>
	</xsl:template>

	<xsl:template match="ListaPosPA">
		<xsl:variable name="cf" select="string(../CFAzienda)"/>
		<xsl:variable name="prg" select="string(PRGAZIENDA)"/>
		<xsl:variable name="am" select="translate(../AnnoMeseDenuncia, '-', '')"/>
		<xsl:variable name="az" select="$risposta/azienda[codFiscEnteDich = $cf and codInpdapEnteDich = $prg and translate(annoMeseDenuncia, '-', '') = $am][1]"/>
		<xsl:copy>
			<xsl:apply-templates select="@* | PRGAZIENDA | EnteAppartenenza"/>
			<xsl:if test="$az">
				<CarContrPosPA>
					<TipoEnte><xsl:value-of select="$az/car_cont_pub/cod_ente/tipoEnte"/></TipoEnte>
					<NaturaGiuridica><xsl:value-of select="$az/car_cont_pub/cod_ente/descNaturaGiuridica"/></NaturaGiuridica>
					<Classificazione><xsl:value-of select="$az/car_cont_pub/cod_ente/descClassificazione"/></Classificazione>
					<DataSistema><xsl:value-of select="$az/car_cont_pub/dataSistema"/></DataSistema>
				</CarContrPosPA>
			</xsl:if>
			<xsl:apply-templates select="DenunciaPA"/>
		</xsl:copy>
	</xsl:template>
</xsl:stylesheet>
