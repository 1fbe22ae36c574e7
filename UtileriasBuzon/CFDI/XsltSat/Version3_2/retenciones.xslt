<?xml version="1.0" encoding="UTF-8"?>
<!-- Cadena original de la retención 1.0 (forma mínima: los nodos que arma el layout de retenciones). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:retenciones="http://www.sat.gob.mx/esquemas/retencionpago/1">
  <xsl:output method="text" encoding="UTF-8"/>
  <xsl:template match="/">|<xsl:for-each select="/retenciones:Retenciones">
      <xsl:for-each select="@Version|@FolioInt|@NumCert|@FechaExp|@CveRetenc|@DescRetenc|retenciones:Emisor/@*|retenciones:Receptor/@Nacionalidad|retenciones:Receptor/*/@*|retenciones:Periodo/@*|retenciones:Totales/@*">|<xsl:value-of select="normalize-space(.)"/></xsl:for-each>
      <xsl:for-each select="retenciones:Totales/retenciones:ImpRetenidos/@*">|<xsl:value-of select="normalize-space(.)"/></xsl:for-each>
    </xsl:for-each>||</xsl:template>
</xsl:stylesheet>
