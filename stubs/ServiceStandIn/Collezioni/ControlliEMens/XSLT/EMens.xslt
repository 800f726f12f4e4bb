<?xml version="1.0" encoding="utf-8"?>
<!-- Controlli estesi (fase 3) sulla denuncia EMens: stesso EsitoControlli di UNIEMens.xslt (Errore con @gravita
     1 o 3, @contesto, Valore/@valore). Nessun errore forzabile: la forzatura (GestGravita) vale solo per UniEMens. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
	xmlns:ext="urn:INPSExtObjects" exclude-result-prefixes="ext">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>

	<xsl:param name="oggi"/>
	<xsl:param name="vers"/>
	<xsl:param name="versctrl"/>

	<xsl:template match="/">
		<EsitoControlli oggi="{$oggi}" versctrl="{$versctrl}">
			<xsl:apply-templates select="DenunceRetributiveMensili/Azienda/ListaDenunceIndividuali"/>
		</EsitoControlli>
	</xsl:template>

	<xsl:template match="ListaDenunceIndividuali">
		<xsl:variable name="csc" select="string(CaratteristicheContributive/CSC)"/>
		<xsl:if test="ext:MatricolaEsatta(string(Matricola)) = ''">
			<xsl:call-template name="errore">
				<xsl:with-param name="codice" select="'E302 (Matricola non valida)'"/>
			</xsl:call-template>
		</xsl:if>
		<xsl:if test="$csc = '' or not(ext:EsisteCSC($csc))">
			<xsl:call-template name="errore">
				<xsl:with-param name="codice" select="'E304 (Caratteristiche contributive della posizione non disponibili)'"/>
			</xsl:call-template>
		</xsl:if>
		<xsl:apply-templates select="DenunciaIndividuale"/>
	</xsl:template>

	<xsl:template match="DenunciaIndividuale">
		<xsl:variable name="am" select="string(../../AnnoMeseDenuncia)"/>
		<xsl:if test="ext:CodiceFiscaleEsatto(string(CFLavoratore)) = ''">
			<xsl:call-template name="errore">
				<xsl:with-param name="codice" select="'E301 (Codice fiscale del lavoratore non valido)'"/>
			</xsl:call-template>
		</xsl:if>
		<xsl:if test="ext:ValiditaCodice('Qualifica1', string(Qualifica1), ext:AnnoMese($am), '') != 0">
			<xsl:call-template name="errore">
				<xsl:with-param name="codice" select="concat('E303 (Qualifica1 ', Qualifica1, ' non valida nel mese)')"/>
			</xsl:call-template>
		</xsl:if>
		<xsl:if test="number(SettimaneUtili) &gt; ext:QuanteSettimaneMese($am)">
			<xsl:call-template name="errore">
				<xsl:with-param name="gravita" select="1"/>
				<xsl:with-param name="codice" select="concat('W101 (Settimane utili oltre le ', ext:QuanteSettimaneMese($am), ' settimane del mese)')"/>
			</xsl:call-template>
		</xsl:if>
	</xsl:template>

	<!-- Nodo corrente: ListaDenunceIndividuali o DenunciaIndividuale. -->
	<xsl:template name="errore">
		<xsl:param name="gravita" select="3"/>
		<xsl:param name="codice"/>
		<Errore gravita="{$gravita}" contesto="ListaDenunceIndividuali/{local-name()}">
			<Valore valore="CFAzienda"><xsl:value-of select="ancestor::Azienda/CFAzienda"/></Valore>
			<Valore valore="AnnoMeseDenuncia"><xsl:value-of select="ancestor::Azienda/AnnoMeseDenuncia"/></Valore>
			<Valore valore="Matricola"><xsl:value-of select="ancestor-or-self::ListaDenunceIndividuali/Matricola"/></Valore>
			<xsl:if test="self::DenunciaIndividuale">
				<Valore valore="CFLavoratore"><xsl:value-of select="CFLavoratore"/></Valore>
				<Valore valore="Qualifica"><xsl:value-of select="Qualifica1"/>-<xsl:value-of select="Qualifica2"/></Valore>
				<Valore valore="TipoContribuzione"><xsl:value-of select="TipoContribuzione"/></Valore>
			</xsl:if>
			<Valore valore="Cod. Errore"><xsl:value-of select="$codice"/></Valore>
		</Errore>
	</xsl:template>
</xsl:stylesheet>
