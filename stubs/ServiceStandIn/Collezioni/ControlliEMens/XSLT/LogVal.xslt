<?xml version="1.0" encoding="utf-8"?>
<!-- Esito, fase 1: pagina HTML del rapporto di validazione scritto da Validatore.New2005.Validatore
     (Elaborazione/NomeFile, Inizio, Errori/Errore con @AnnoMeseDenuncia, @CFAzienda, @Matricola, @CFLavoratore,
     @riga, @pos e il messaggio, Fine). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="html" encoding="utf-8"/>
	<xsl:param name="NomeFile"/>

	<xsl:template match="/">
		<html>
			<head><title>Validazione di conformità</title></head>
			<body style="font-family:Arial;font-size:10pt">
				<h3>Validazione di conformità del file <xsl:value-of select="Elaborazione/NomeFile"/></h3>
				<p>Inizio: <xsl:value-of select="Elaborazione/Inizio"/> - Fine: <xsl:value-of select="Elaborazione/Fine"/></p>
				<xsl:choose>
					<xsl:when test="Elaborazione/Errori/Errore">
						<p>Errori trovati: <xsl:value-of select="count(Elaborazione/Errori/Errore)"/></p>
						<table border="1" cellspacing="0" cellpadding="3">
							<tr><th>Riga</th><th>Pos.</th><th>Periodo</th><th>CF azienda</th><th>Matricola</th><th>CF lavoratore</th><th>Errore</th></tr>
							<xsl:for-each select="Elaborazione/Errori/Errore">
								<tr>
									<td><xsl:value-of select="@riga"/></td>
									<td><xsl:value-of select="@pos"/></td>
									<td><xsl:value-of select="@AnnoMeseDenuncia"/></td>
									<td><xsl:value-of select="@CFAzienda"/></td>
									<td><xsl:value-of select="@Matricola"/></td>
									<td><xsl:value-of select="@CFLavoratore"/></td>
									<td><xsl:value-of select="."/></td>
								</tr>
							</xsl:for-each>
						</table>
					</xsl:when>
					<xsl:otherwise><p>Nessun errore.</p></xsl:otherwise>
				</xsl:choose>
			</body>
		</html>
	</xsl:template>
</xsl:stylesheet>
