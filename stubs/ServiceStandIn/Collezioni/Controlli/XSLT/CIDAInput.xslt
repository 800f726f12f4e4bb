<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 2, PosAgri: dalla denuncia costruisce la richiesta del servizio CarContrPosDMAG come DataSet
     (NewDataSet/PosDMAG con CIDA e AnnoMeseDenuncia "aaaamm"), una riga per CIDA e mese. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>

	<xsl:key name="cida" match="PosAgri" use="concat(CIDA, '|', ../AnnoMeseDenuncia)"/>

	<xsl:template match="/">
		<NewDataSet>
			<xsl:for-each select="/DenunceMensili/Azienda/PosAgri[generate-id() = generate-id(key('cida', concat(CIDA, '|', ../AnnoMeseDenuncia))[1])]">
				<PosDMAG>
					<CIDA><xsl:value-of select="CIDA"/></CIDA>
					<AnnoMeseDenuncia><xsl:value-of select="translate(../AnnoMeseDenuncia, '-', '')"/></AnnoMeseDenuncia>
				</PosDMAG>
			</xsl:for-each>
		</NewDataSet>
	</xsl:template>
</xsl:stylesheet>
