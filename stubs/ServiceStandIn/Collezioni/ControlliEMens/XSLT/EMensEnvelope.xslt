<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 4 EMens, secondo passo della ricevuta: mette la Ricevuta nella busta EmensEnvelope con le versioni
     (vers, versprot, verssftw) e la data del prelievo delle caratteristiche. EmensBody/DenunceRetributiveMensili resta
     vuoto: GeneraUEmensRicevuta vi scrive in base64 lo zip della denuncia. Schema: EMensEnvelope.xsd. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>

	<xsl:param name="vers"/>
	<xsl:param name="versprot"/>
	<xsl:param name="verssftw"/>
	<xsl:param name="DataPrelievoCarContr"/>

	<xsl:template match="/">
		<EmensEnvelope>
			<EmensHeader>
				<VersCtrl><xsl:value-of select="$vers"/></VersCtrl>
				<VersProt><xsl:value-of select="$versprot"/></VersProt>
				<VersSFTW><xsl:value-of select="$verssftw"/></VersSFTW>
				<DataPrelievoCarContr><xsl:value-of select="$DataPrelievoCarContr"/></DataPrelievoCarContr>
			</EmensHeader>
			<xsl:copy-of select="Ricevuta"/>
			<EmensBody>
				<DenunceRetributiveMensili/>
			</EmensBody>
		</EmensEnvelope>
	</xsl:template>
</xsl:stylesheet>
