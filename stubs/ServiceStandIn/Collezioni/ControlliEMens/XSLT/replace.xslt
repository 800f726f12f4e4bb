<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 4 EMens, primo passo della ricevuta: dalla denuncia completata ricava la Ricevuta (mittente e riepilogo
     per azienda) che EMensEnvelope.xslt mette nella busta. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>

	<xsl:template match="/">
		<Ricevuta>
			<CFPersonaMittente><xsl:value-of select="/DenunceRetributiveMensili/DatiMittente/CFPersonaMittente"/></CFPersonaMittente>
			<RagSocMittente><xsl:value-of select="/DenunceRetributiveMensili/DatiMittente/RagSocMittente"/></RagSocMittente>
			<xsl:for-each select="/DenunceRetributiveMensili/Azienda">
				<RiepilogoAzienda>
					<CFAzienda><xsl:value-of select="CFAzienda"/></CFAzienda>
					<AnnoMeseDenuncia><xsl:value-of select="AnnoMeseDenuncia"/></AnnoMeseDenuncia>
					<NumPosContributive><xsl:value-of select="count(ListaDenunceIndividuali)"/></NumPosContributive>
					<NumDenunceIndividuali><xsl:value-of select="count(ListaDenunceIndividuali/DenunciaIndividuale)"/></NumDenunceIndividuali>
				</RiepilogoAzienda>
			</xsl:for-each>
		</Ricevuta>
	</xsl:template>
</xsl:stylesheet>
