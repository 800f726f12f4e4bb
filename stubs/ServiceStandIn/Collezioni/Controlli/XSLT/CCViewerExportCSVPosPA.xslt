<?xml version="1.0" encoding="utf-8"?>
<!-- Esporta dati aziendali (posizioni PA) in CSV: una riga per azienda e per ente di CarContr_PosPA.xml, campi
     separati da List_Separator. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="text" encoding="utf-8"/>
	<xsl:param name="List_Separator" select="';'"/>

	<xsl:template match="/">
		<xsl:value-of select="concat('CFEnte', $List_Separator, 'Progressivo', $List_Separator, 'Periodo', $List_Separator, 'TipoEnte', $List_Separator, 'NaturaGiuridica', $List_Separator, 'Classificazione')"/>
		<xsl:text>&#13;&#10;</xsl:text>
		<xsl:for-each select="/*/azienda | /*/azienda/enti/ente">
			<xsl:value-of select="concat('&quot;', codFiscEnteDich, '&quot;', $List_Separator,
				'&quot;', codInpdapEnteDich, '&quot;', $List_Separator,
				'&quot;', ancestor-or-self::azienda/annoMeseDenuncia, '&quot;', $List_Separator,
				'&quot;', car_cont_pub/cod_ente/tipoEnte, '&quot;', $List_Separator,
				'&quot;', car_cont_pub/cod_ente/descNaturaGiuridica, '&quot;', $List_Separator,
				'&quot;', car_cont_pub/cod_ente/descClassificazione, '&quot;')"/>
			<xsl:text>&#13;&#10;</xsl:text>
		</xsl:for-each>
	</xsl:template>
</xsl:stylesheet>
