<?xml version="1.0" encoding="utf-8"?>
<!-- Controlli estesi (fase 3) sulla denuncia UniEMens completata dalla fase 2. Scrive in Temp\LogVal.xml un
     EsitoControlli con un Errore per ogni rilievo: @gravita 1 (segnalazione), 2 (forzabile), 3 (bloccante) e
     @contesto come li leggono GestUniEMensIndiv.PresentiErrori e GestGravita.CaricaErrori; i figli Valore/@valore
     portano la chiave della denuncia e "Cod. Errore". Usa le funzioni di FENVIRIO.FenviRio (urn:INPSExtObjects). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
	xmlns:ext="urn:INPSExtObjects" exclude-result-prefixes="ext">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>

	<xsl:param name="oggi"/>
	<xsl:param name="vers"/>
	<xsl:param name="versctrl"/>

	<xsl:template match="/">
		<EsitoControlli oggi="{$oggi}" versctrl="{$versctrl}">
			<xsl:apply-templates select="DenunceMensili/DatiMittente"/>
			<xsl:apply-templates select="DenunceMensili/Azienda"/>
		</EsitoControlli>
	</xsl:template>

	<xsl:template match="DatiMittente">
		<xsl:if test="ext:CodiceFiscaleEsatto(string(CFPersonaMittente)) = ''">
			<Errore gravita="3" contesto="DatiMittente">
				<Valore valore="CFPersonaMittente"><xsl:value-of select="CFPersonaMittente"/></Valore>
				<Valore valore="Cod. Errore">E310 (Codice fiscale del mittente non valido)</Valore>
			</Errore>
		</xsl:if>
	</xsl:template>

	<xsl:template match="Azienda">
		<xsl:apply-templates select="PosContributiva | ListaPosPA | PosSportSpet | PosAgri"/>
	</xsl:template>

	<!-- Posizione contributiva: matricola, CSC e CA (dal file o dalla fase 2). -->
	<xsl:template match="PosContributiva">
		<xsl:variable name="am" select="string(../AnnoMeseDenuncia)"/>
		<xsl:variable name="csc" select="string(CaratteristicheContributive/CSC)"/>
		<xsl:if test="ext:MatricolaEsatta(string(Matricola)) = ''">
			<xsl:call-template name="erroreAziendale">
				<xsl:with-param name="gravita" select="3"/>
				<xsl:with-param name="codice" select="'E302 (Matricola non valida)'"/>
			</xsl:call-template>
		</xsl:if>
		<xsl:choose>
			<xsl:when test="$csc = ''">
				<xsl:call-template name="erroreAziendale">
					<xsl:with-param name="gravita" select="3"/>
					<xsl:with-param name="codice" select="'E304 (Caratteristiche contributive della posizione non disponibili)'"/>
				</xsl:call-template>
			</xsl:when>
			<xsl:when test="not(ext:EsisteCSC($csc))">
				<xsl:call-template name="erroreAziendale">
					<xsl:with-param name="gravita" select="3"/>
					<xsl:with-param name="codice" select="concat('E304 (CSC ', $csc, ' inesistente)')"/>
				</xsl:call-template>
			</xsl:when>
			<xsl:otherwise>
				<xsl:for-each select="CaratteristicheContributive/CA">
					<xsl:variable name="ca" select="string(.)"/>
					<xsl:if test="not(ext:CompatibilitaCACSC($ca, $csc, $am)) and not(../../DenunciaAziendale/Forzature/Forzatura = 'E204')">
						<xsl:for-each select="../..">
							<xsl:call-template name="erroreAziendale">
								<xsl:with-param name="gravita" select="2 + number(not(DenunciaAziendale))"/>
								<xsl:with-param name="codice" select="concat('E204 (CA ', $ca, ' non compatibile con la CSC ', $csc, ')')"/>
							</xsl:call-template>
						</xsl:for-each>
					</xsl:if>
					<xsl:for-each select="following-sibling::CA">
						<xsl:variable name="ca1" select="string(.)"/>
						<xsl:if test="not(ext:CompatibilitaCACA($ca, $ca1, $am))">
							<xsl:for-each select="../..">
								<xsl:call-template name="erroreAziendale">
									<xsl:with-param name="gravita" select="1"/>
									<xsl:with-param name="codice" select="concat('W103 (CA ', $ca, ' e ', $ca1, ' non compatibili)')"/>
								</xsl:call-template>
							</xsl:for-each>
						</xsl:if>
					</xsl:for-each>
				</xsl:for-each>
			</xsl:otherwise>
		</xsl:choose>
		<xsl:apply-templates select="DenunciaIndividuale"/>
		<xsl:apply-templates select="DenunciaAziendale/RigaQB | DenunciaAziendale/RigaQD"/>
	</xsl:template>

	<xsl:template match="DenunciaIndividuale">
		<xsl:variable name="am" select="string(../../AnnoMeseDenuncia)"/>
		<xsl:variable name="q1" select="string(Qualifica1)"/>
		<xsl:variable name="q2" select="string(Qualifica2)"/>
		<xsl:variable name="q3" select="string(Qualifica3)"/>
		<xsl:variable name="tc" select="string(TipoContribuzione)"/>
		<xsl:variable name="forzati" select="Forzature/Forzatura"/>
		<xsl:if test="ext:CodiceFiscaleEsatto(string(CFLavoratore)) = ''">
			<xsl:call-template name="erroreIndividuale">
				<xsl:with-param name="gravita" select="3"/>
				<xsl:with-param name="codice" select="'E301 (Codice fiscale del lavoratore non valido)'"/>
			</xsl:call-template>
		</xsl:if>
		<xsl:if test="ext:ValiditaCodice('Qualifica1', $q1, ext:AnnoMese($am), '') != 0">
			<xsl:call-template name="erroreIndividuale">
				<xsl:with-param name="gravita" select="3"/>
				<xsl:with-param name="codice" select="concat('E303 (Qualifica1 ', $q1, ' non valida nel mese)')"/>
			</xsl:call-template>
		</xsl:if>
		<xsl:if test="number(GiorniRetribuiti) &gt; ext:GiorniMese($am)">
			<xsl:call-template name="erroreIndividuale">
				<xsl:with-param name="gravita" select="3"/>
				<xsl:with-param name="codice" select="concat('E309 (Giorni retribuiti oltre i ', ext:GiorniMese($am), ' giorni del mese)')"/>
			</xsl:call-template>
		</xsl:if>
		<xsl:if test="not(ext:CompatibilitaQualTC($q1, $q2, $tc)) and not($forzati = 'E201')">
			<xsl:call-template name="erroreIndividuale">
				<xsl:with-param name="gravita" select="2"/>
				<xsl:with-param name="codice" select="concat('E201 (Tipo contribuzione ', $tc, ' non compatibile con la qualifica ', $q1, '-', $q2, ')')"/>
			</xsl:call-template>
		</xsl:if>
		<xsl:if test="$q3 != '' and ext:IncompatibilitaQual3TC($q3, $tc, $am) and not($forzati = 'E202')">
			<xsl:call-template name="erroreIndividuale">
				<xsl:with-param name="gravita" select="2"/>
				<xsl:with-param name="codice" select="concat('E202 (Qualifica3 ', $q3, ' non compatibile con il tipo contribuzione ', $tc, ')')"/>
			</xsl:call-template>
		</xsl:if>
		<xsl:if test="TipoLavoratore and ../CaratteristicheContributive/CSC and not($forzati = 'E203')">
			<xsl:variable name="strCC">
				<xsl:value-of select="../CaratteristicheContributive/CSC"/>
				<xsl:for-each select="../CaratteristicheContributive/CA"><xsl:value-of select="."/></xsl:for-each>
			</xsl:variable>
			<xsl:if test="not(ext:CompatibilitaTipoLav(string(TipoLavoratore), concat($am, '-01'), string($strCC), $q1, $q2, $tc))">
				<xsl:call-template name="erroreIndividuale">
					<xsl:with-param name="gravita" select="2"/>
					<xsl:with-param name="codice" select="concat('E203 (Tipo lavoratore ', TipoLavoratore, ' non compatibile con qualifica, contribuzione o caratteristiche contributive)')"/>
				</xsl:call-template>
			</xsl:if>
		</xsl:if>
		<xsl:if test="number(SettimaneUtili) &gt; ext:QuanteSettimaneMese($am)">
			<xsl:call-template name="erroreIndividuale">
				<xsl:with-param name="gravita" select="1"/>
				<xsl:with-param name="codice" select="concat('W101 (Settimane utili oltre le ', ext:QuanteSettimaneMese($am), ' settimane del mese)')"/>
			</xsl:call-template>
		</xsl:if>
	</xsl:template>

	<xsl:template match="RigaQB">
		<xsl:variable name="cod" select="string(Codice)"/>
		<xsl:if test="ext:StringaCodUffQB(string(Codice), string(../../../AnnoMeseDenuncia)) = ''">
			<xsl:for-each select="../..">
				<xsl:call-template name="erroreAziendale">
					<xsl:with-param name="gravita" select="3"/>
					<xsl:with-param name="codice" select="concat('E305 (Codice di Quadro B ', $cod, ' non valido nel mese)')"/>
				</xsl:call-template>
			</xsl:for-each>
		</xsl:if>
	</xsl:template>

	<xsl:template match="RigaQD">
		<xsl:variable name="cod" select="string(Codice)"/>
		<xsl:if test="string(ext:StringaCodUffQD(string(Codice), string(../../../AnnoMeseDenuncia))) = ''">
			<xsl:for-each select="../..">
				<xsl:call-template name="erroreAziendale">
					<xsl:with-param name="gravita" select="3"/>
					<xsl:with-param name="codice" select="concat('E306 (Codice di Quadro D ', $cod, ' non valido nel mese)')"/>
				</xsl:call-template>
			</xsl:for-each>
		</xsl:if>
	</xsl:template>

	<!-- Posizioni PA: caratteristiche dalla fase 2 (CarContrPosPA) e soglia dell'imponibile. -->
	<xsl:template match="ListaPosPA">
		<xsl:if test="not(CarContrPosPA/TipoEnte)">
			<Errore gravita="3" contesto="ListaPosPA">
				<xsl:call-template name="valoriAzienda"/>
				<Valore valore="PRGAZIENDA"><xsl:value-of select="PRGAZIENDA"/></Valore>
				<Valore valore="Cod. Errore">E311 (Caratteristiche contributive dell'ente pubblico non disponibili)</Valore>
			</Errore>
		</xsl:if>
		<xsl:for-each select="DenunciaPA[number(Imponibile) &gt; 10000]">
			<Errore gravita="1" contesto="ListaPosPA/DenunciaPA">
				<xsl:for-each select="..">
					<xsl:call-template name="valoriAzienda"/>
				</xsl:for-each>
				<Valore valore="CFLavoratore"><xsl:value-of select="CFLavoratore"/></Valore>
				<Valore valore="Cod. Errore">W102 (Imponibile oltre la soglia di 10000 euro)</Valore>
			</Errore>
		</xsl:for-each>
	</xsl:template>

	<!-- Posizioni ex Enpals: la denominazione arriva dalla fase 2. -->
	<xsl:template match="PosSportSpet">
		<xsl:if test="normalize-space(Denominazione) = ''">
			<Errore gravita="3" contesto="PosSportSpet">
				<xsl:call-template name="valoriAzienda"/>
				<Valore valore="CodiceGruppo"><xsl:value-of select="CodiceGruppo"/></Valore>
				<Valore valore="NumeroAttivita"><xsl:value-of select="NumeroAttivita"/></Valore>
				<Valore valore="Cod. Errore">E307 (Posizione sportivi e spettacolo sconosciuta)</Valore>
			</Errore>
		</xsl:if>
	</xsl:template>

	<!-- Posizioni agricole: esito della fase 2 (CarContrDMAG) e giornate del mese. -->
	<xsl:template match="PosAgri">
		<xsl:variable name="am" select="string(../AnnoMeseDenuncia)"/>
		<xsl:choose>
			<xsl:when test="not(CarContrDMAG/CodiceFiscaleAzienda)">
				<xsl:call-template name="erroreAgri">
					<xsl:with-param name="gravita" select="3"/>
					<xsl:with-param name="codice" select="'E308 (Caratteristiche della posizione agricola non disponibili)'"/>
				</xsl:call-template>
			</xsl:when>
			<xsl:when test="CarContrDMAG/Esito">
				<xsl:call-template name="erroreAgri">
					<xsl:with-param name="gravita" select="3"/>
					<xsl:with-param name="codice" select="concat('E308 (', CarContrDMAG/MotivoErrore, ')')"/>
				</xsl:call-template>
			</xsl:when>
		</xsl:choose>
		<xsl:for-each select="DenunciaAgriIndividuale/DatiAgriRetribuzione[number(Giornate) &gt; ext:GiorniMese($am)]">
			<xsl:if test="not(../../Forzature/Forzatura = 'E205')">
				<xsl:for-each select="../..">
					<xsl:call-template name="erroreAgri">
						<xsl:with-param name="gravita" select="2"/>
						<xsl:with-param name="contesto" select="'PosAgri/DenunciaAgriIndividuale/DatiAgriRetribuzione'"/>
						<xsl:with-param name="codice" select="'E205 (Giornate oltre i giorni del mese)'"/>
					</xsl:call-template>
				</xsl:for-each>
			</xsl:if>
		</xsl:for-each>
	</xsl:template>

	<!-- Costruttori dell'Errore. Il contesto è quello che GestGravita riconosce. -->
	<xsl:template name="valoriAzienda">
		<Valore valore="CFAzienda"><xsl:value-of select="ancestor-or-self::Azienda/CFAzienda"/></Valore>
		<Valore valore="AnnoMeseDenuncia"><xsl:value-of select="ancestor-or-self::Azienda/AnnoMeseDenuncia"/></Valore>
	</xsl:template>

	<!-- Nodo corrente: DenunciaIndividuale. -->
	<xsl:template name="erroreIndividuale">
		<xsl:param name="gravita"/>
		<xsl:param name="codice"/>
		<Errore gravita="{$gravita}" contesto="PosContributiva/DenunciaIndividuale">
			<xsl:call-template name="valoriAzienda"/>
			<Valore valore="Matricola"><xsl:value-of select="../Matricola"/></Valore>
			<Valore valore="CFLavoratore"><xsl:value-of select="CFLavoratore"/></Valore>
			<Valore valore="Qualifica"><xsl:value-of select="Qualifica1"/>-<xsl:value-of select="Qualifica2"/><xsl:if test="Qualifica3 != ''">-<xsl:value-of select="Qualifica3"/></xsl:if></Valore>
			<Valore valore="TipoContribuzione"><xsl:value-of select="TipoContribuzione"/></Valore>
			<Valore valore="Cod. Errore"><xsl:value-of select="$codice"/></Valore>
		</Errore>
	</xsl:template>

	<!-- Nodo corrente: PosContributiva. Un errore forzabile vi deve avere la DenunciaAziendale, dove GestGravita
	     scrive la forzatura. -->
	<xsl:template name="erroreAziendale">
		<xsl:param name="gravita"/>
		<xsl:param name="codice"/>
		<Errore gravita="{$gravita}" contesto="PosContributiva/DenunciaAziendale">
			<xsl:call-template name="valoriAzienda"/>
			<Valore valore="Matricola"><xsl:value-of select="Matricola"/></Valore>
			<Valore valore="Cod. Errore"><xsl:value-of select="$codice"/></Valore>
		</Errore>
	</xsl:template>

	<!-- Nodo corrente: PosAgri. -->
	<xsl:template name="erroreAgri">
		<xsl:param name="gravita"/>
		<xsl:param name="contesto" select="'PosAgri'"/>
		<xsl:param name="codice"/>
		<Errore gravita="{$gravita}" contesto="{$contesto}">
			<xsl:call-template name="valoriAzienda"/>
			<Valore valore="CIDA"><xsl:value-of select="CIDA"/></Valore>
			<Valore valore="CIDASomministrata"><xsl:value-of select="CIDASomministrata"/></Valore>
			<Valore valore="TipoManodopera"><xsl:value-of select="TipoManodopera"/></Valore>
			<Valore valore="Cod. Errore"><xsl:value-of select="$codice"/></Valore>
		</Errore>
	</xsl:template>
</xsl:stylesheet>
