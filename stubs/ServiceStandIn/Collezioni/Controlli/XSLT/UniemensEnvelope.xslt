<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 4, secondo passo della ricevuta: mette la Ricevuta nella busta UniemensEnvelope con le versioni
     (vers, versprot, verssftw) e la data del prelievo delle caratteristiche. UniemensBody/DenunceMensili resta
     vuoto: GeneraUEmensRicevuta vi scrive in base64 lo zip della denuncia. Schema: UniemensEnvelope.xsd. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>

	<xsl:param name="vers"/>
	<xsl:param name="versprot"/>
	<xsl:param name="verssftw"/>
	<xsl:param name="DataPrelievoCarContr"/>

	<xsl:template match="/">
		<UniemensEnvelope>
			<UniemensHeader>
				<VersCtrl><xsl:value-of select="$vers"/></VersCtrl>
				<VersProt><xsl:value-of select="$versprot"/></VersProt>
				<VersSFTW><xsl:value-of select="$verssftw"/></VersSFTW>
				<DataPrelievoCarContr><xsl:value-of select="$DataPrelievoCarContr"/></DataPrelievoCarContr>
			</UniemensHeader>
			<xsl:copy-of select="Ricevuta"/>
			<UniemensBody>
				<DenunceMensili/>
			</UniemensBody>
		</UniemensEnvelope>
	</xsl:template>
</xsl:stylesheet>
