<?xml version="1.0" encoding="utf-8"?>
<!--<EmailSubject>Test Please -</EmailSubject>-->
<!-- Test Please: the progress achieved in the release, item by item, with the estimated, actual
     and remaining hours of the basic and additional items. Reads the IncidentSummary document
     ReportGenerator writes; zeros are shown in the style chosen in Options (urn:XsltDataConverter). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:conv="urn:XsltDataConverter" exclude-result-prefixes="conv">
  <xsl:output method="html" indent="yes"/>
  <xsl:param name="LightBulbPath"/>
  <xsl:param name="AdditionalItemsPersentage"/>
  <xsl:param name="AdditionalEstTimePersentage"/>
  <xsl:param name="AdditionalActTimePersentage"/>

  <xsl:template match="/IncidentSummary">
    <html>
      <body style="font-family:Arial;font-size:10pt">
        <h2>Test Please</h2>
        <p><a href="{SummaryPath}"><xsl:value-of select="SummaryName"/></a></p>
        <table border="1" cellpadding="3" cellspacing="0">
          <tr><th>PNo</th><th>ID</th><th>Subject</th><th>Status</th><th>Allocated To</th><th>Estimated</th><th>Actual</th><th>Completed</th></tr>
          <xsl:for-each select="Incident">
            <tr>
              <td><xsl:value-of select="conv:GetNumber(string(PNo))"/></td>
              <td><xsl:value-of select="IncidentID"/></td>
              <td><a href="{URL}"><xsl:choose>
                <xsl:when test="DateCompleted != ''"><strike><xsl:value-of select="Subject"/></strike></xsl:when>
                <xsl:otherwise><xsl:value-of select="Subject"/></xsl:otherwise>
              </xsl:choose></a></td>
              <td><xsl:value-of select="Status"/></td>
              <td><xsl:value-of select="AllocatedTo"/></td>
              <td><xsl:call-template name="hours"><xsl:with-param name="t" select="EstimatedHours"/></xsl:call-template></td>
              <td><xsl:call-template name="hours"><xsl:with-param name="t" select="ActualHours"/></xsl:call-template></td>
              <td><xsl:value-of select="DateCompleted"/></td>
            </tr>
          </xsl:for-each>
        </table>
        <h3>Hours</h3>
        <table border="1" cellpadding="3" cellspacing="0">
          <tr><th></th><th>Estimated</th><th>Actual</th><th>Remaining</th></tr>
          <xsl:call-template name="total"><xsl:with-param name="name" select="'Basic'"/><xsl:with-param name="row" select="BasicTotal"/></xsl:call-template>
          <xsl:call-template name="total"><xsl:with-param name="name" select="'Additional'"/><xsl:with-param name="row" select="AdditionalTotal"/></xsl:call-template>
          <tr>
            <th>Total</th>
            <th><xsl:call-template name="hours"><xsl:with-param name="t" select="GrandTotal/Estimated"/></xsl:call-template></th>
            <th><xsl:call-template name="hours"><xsl:with-param name="t" select="GrandTotal/Actual"/></xsl:call-template></th>
            <th><xsl:call-template name="hours"><xsl:with-param name="t" select="GrandTotal/Remainder"/></xsl:call-template></th>
          </tr>
        </table>
        <p><img src="{$LightBulbPath}" alt="Tip"/> Additional items: <xsl:value-of select="$AdditionalItemsPersentage"/> of the items, <xsl:value-of select="$AdditionalEstTimePersentage"/> of the estimated and <xsl:value-of select="$AdditionalActTimePersentage"/> of the actual time.</p>
        <p style="font-size:8pt">Version <xsl:value-of select="ApplicationVersion"/>; generated in <xsl:value-of select="ReportGenerationTime"/> second(s).</p>
      </body>
    </html>
  </xsl:template>

  <xsl:template name="total">
    <xsl:param name="name"/>
    <xsl:param name="row"/>
    <tr>
      <td><xsl:value-of select="$name"/></td>
      <td><xsl:call-template name="hours"><xsl:with-param name="t" select="$row/Estimated"/></xsl:call-template></td>
      <td><xsl:call-template name="hours"><xsl:with-param name="t" select="$row/Actual"/></xsl:call-template></td>
      <td><xsl:call-template name="hours"><xsl:with-param name="t" select="$row/Remainder"/></xsl:call-template></td>
    </tr>
  </xsl:template>

  <!-- "h:mm" as the chosen style shows it: through minutes, so totals over 24 hours stay whole. -->
  <xsl:template name="hours">
    <xsl:param name="t"/>
    <xsl:value-of select="conv:MinutesToHours(string(substring-before($t, ':') * 60 + substring-after($t, ':')))"/>
  </xsl:template>
</xsl:stylesheet>
