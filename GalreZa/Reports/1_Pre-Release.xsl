<?xml version="1.0" encoding="utf-8"?>
<!--<EmailSubject>Release Plan -</EmailSubject>-->
<!-- Pre-Release: the goals and tasks to be completed in the release, with their estimates.
     Reads the IncidentSummary document ReportGenerator writes; zeros are shown in the style chosen
     in Options (urn:XsltDataConverter). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:conv="urn:XsltDataConverter" exclude-result-prefixes="conv">
  <xsl:output method="html" indent="yes"/>
  <xsl:param name="LightBulbPath"/>
  <xsl:param name="AdditionalItemsPersentage"/>
  <xsl:param name="AdditionalEstTimePersentage"/>

  <xsl:template match="/IncidentSummary">
    <html>
      <body style="font-family:Arial;font-size:10pt">
        <h2>Release Plan</h2>
        <p><a href="{SummaryPath}"><xsl:value-of select="SummaryName"/></a></p>
        <table border="1" cellpadding="3" cellspacing="0">
          <tr><th>!</th><th>PNo</th><th>ID</th><th>Subject</th><th>Allocated To</th><th>Date Required</th><th>Estimated</th><th>Accrued</th></tr>
          <xsl:for-each select="Incident">
            <tr>
              <td><xsl:value-of select="Important"/></td>
              <td><xsl:value-of select="conv:GetNumber(string(PNo))"/></td>
              <td><xsl:value-of select="IncidentID"/></td>
              <td><a href="{URL}"><xsl:value-of select="Subject"/></a></td>
              <td><xsl:value-of select="AllocatedTo"/></td>
              <td><xsl:value-of select="DateRequired"/></td>
              <td><xsl:call-template name="hours"><xsl:with-param name="t" select="EstimatedHours"/></xsl:call-template></td>
              <td><xsl:value-of select="conv:GetDuration(string(AccruedTime))"/></td>
            </tr>
          </xsl:for-each>
        </table>
        <h3>Estimated hours</h3>
        <table border="1" cellpadding="3" cellspacing="0">
          <tr><td>Basic</td><td><xsl:call-template name="hours"><xsl:with-param name="t" select="BasicTotal/Estimated"/></xsl:call-template></td></tr>
          <tr><td>Additional</td><td><xsl:call-template name="hours"><xsl:with-param name="t" select="AdditionalTotal/Estimated"/></xsl:call-template></td></tr>
          <tr><th>Total</th><th><xsl:call-template name="hours"><xsl:with-param name="t" select="GrandTotal/Estimated"/></xsl:call-template></th></tr>
        </table>
        <p><img src="{$LightBulbPath}" alt="Tip"/> Additional items: <xsl:value-of select="$AdditionalItemsPersentage"/> of the items, <xsl:value-of select="$AdditionalEstTimePersentage"/> of the estimated time.</p>
        <p style="font-size:8pt">Version <xsl:value-of select="ApplicationVersion"/>; generated in <xsl:value-of select="ReportGenerationTime"/> second(s).</p>
      </body>
    </html>
  </xsl:template>

  <!-- "h:mm" as the chosen style shows it: through minutes, so totals over 24 hours stay whole. -->
  <xsl:template name="hours">
    <xsl:param name="t"/>
    <xsl:value-of select="conv:MinutesToHours(string(substring-before($t, ':') * 60 + substring-after($t, ':')))"/>
  </xsl:template>
</xsl:stylesheet>
