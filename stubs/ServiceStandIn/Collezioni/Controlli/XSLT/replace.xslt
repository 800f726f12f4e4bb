<?xml version="1.0" encoding="utf-8"?>
<!-- Fase 4, primo passo della ricevuta: dalla denuncia completata ricava la Ricevuta (mittente e riepilogo per
     azienda) che UniemensEnvelope.xslt mette nella busta. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="xml" indent="yes" encoding="utf-8"/>

	<xsl:template match="/">
		<Ricevuta>
			<CFPersonaMittente><xsl:value-of select="/DenunceMensili/DatiMittente/CFPersonaMittente"/></CFPersonaMittente>
			<RagSocMittente><xsl:value-of select="/DenunceMensili/DatiMittente/RagSocMittente"/></RagSocMittente>
			<xsl:for-each select="/DenunceMensili/Azienda">
				<RiepilogoAzienda>
					<CFAzienda><xsl:value-of select="CFAzienda"/></CFAzienda>
					<AnnoMeseDenuncia><xsl:value-of select="AnnoMeseDenuncia"/></AnnoMeseDenuncia>
					<NumPosContributive><xsl:value-of select="count(PosContributiva)"/></NumPosContributive>
					<NumDenunceIndividuali><xsl:value-of select="count(PosContributiva/DenunciaIndividuale)"/></NumDenunceIndividuali>
					<NumDenunceForzate><xsl:value-of select="count(.//*[@Forzato = '1'])"/></NumDenunceForzate>
					<NumDenuncePA><xsl:value-of select="count(ListaPosPA/DenunciaPA)"/></NumDenuncePA>
					<NumPosSportSpet><xsl:value-of select="count(PosSportSpet)"/></NumPosSportSpet>
					<NumPosAgri><xsl:value-of select="count(PosAgri)"/></NumPosAgri>
				</RiepilogoAzienda>
			</xsl:for-each>
		</Ricevuta>
	</xsl:template>
</xsl:stylesheet>
