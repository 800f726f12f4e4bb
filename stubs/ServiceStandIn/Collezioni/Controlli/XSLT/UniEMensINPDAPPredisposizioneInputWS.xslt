<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 2, ListaPosPA: dalla denuncia costruisce il DatiDMA che VerifierOracleTranslator deserializza
     (XmlSerializer, senza namespace) dal contenuto dell'elemento radice. Un Azienda per ogni ListaPosPA, con i suoi
     EnteAppartenenza. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>

	<xsl:template match="/">
		<Richiesta>
			<DatiDMA>
				<RicostruzioneCarriera>N</RicostruzioneCarriera>
				<ArrayOfAzienda>
					<xsl:for-each select="/DenunceMensili/Azienda[ListaPosPA]">
						<Azienda>
							<AnnoMeseDenuncia><xsl:value-of select="AnnoMeseDenuncia"/></AnnoMeseDenuncia>
							<CFAzienda><xsl:value-of select="CFAzienda"/></CFAzienda>
							<PRGAZIENDA><xsl:value-of select="ListaPosPA/PRGAZIENDA"/></PRGAZIENDA>
							<ArrayOfEnteAppartenenza>
								<xsl:for-each select="ListaPosPA/EnteAppartenenza">
									<EnteAppartenenza>
										<CFAzienda><xsl:value-of select="CFAzienda"/></CFAzienda>
										<PRGAZIENDA><xsl:value-of select="PRGAZIENDA"/></PRGAZIENDA>
									</EnteAppartenenza>
								</xsl:for-each>
							</ArrayOfEnteAppartenenza>
						</Azienda>
					</xsl:for-each>
				</ArrayOfAzienda>
			</DatiDMA>
		</Richiesta>
	</xsl:template>
</xsl:stylesheet>
