<?xml version="1.0" encoding="utf-8"?>
<!--<EmailSubject>Release Debrief -</EmailSubject>-->
<!-- Client Debrief: after a successful test, the bugs and the additional items and changes made,
     with their share of the items and of the time. Reads the IncidentSummary document
     ReportGenerator writes; zeros are shown in the style chosen in Options (urn:XsltDataConverter). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:conv="urn:XsltDataConverter" exclude-result-prefixes="conv">
  <xsl:output method="html" indent="yes"/>
  <xsl:param name="LightBulbPath"/>
  <xsl:param name="AdditionalItemsPersentage"/>
  <xsl:param name="AdditionalEstTimePersentage"/>
  <xsl:param name="AdditionalActTimePersentage"/>
  <xsl:param name="BugItemsPersentage"/>
  <xsl:param name="BugEstTimePersentage"/>
  <xsl:param name="BugActTimePersentage"/>

  <xsl:template match="/IncidentSummary">
    <html>
      <body style="font-family:Arial;font-size:10pt">
        <h2>Release Debrief</h2>
        <p><a href="{SummaryPath}"><xsl:value-of select="SummaryName"/></a></p>
        <h3>Bugs</h3>
        <xsl:call-template name="list">
          <xsl:with-param name="rows" select="Incident[contains(translate(Subject, 'BUG', 'bug'), 'bug:')]"/>
        </xsl:call-template>
        <p>Bugs: <xsl:value-of select="$BugItemsPersentage"/> of the items, <xsl:value-of select="$BugEstTimePersentage"/> of the estimated and <xsl:value-of select="$BugActTimePersentage"/> of the actual time.</p>
        <h3>Additional items and changes</h3>
        <xsl:call-template name="list">
          <xsl:with-param name="rows" select="Incident[AdditionalItem = 'True']"/>
        </xsl:call-template>
        <p>Additional: <xsl:value-of select="$AdditionalItemsPersentage"/> of the items, <xsl:value-of select="$AdditionalEstTimePersentage"/> of the estimated and <xsl:value-of select="$AdditionalActTimePersentage"/> of the actual time.</p>
        <table border="1" cellpadding="3" cellspacing="0">
          <tr><th></th><th>Estimated</th><th>Actual</th></tr>
          <tr><td>Basic</td><td><xsl:call-template name="hours"><xsl:with-param name="t" select="BasicTotal/Estimated"/></xsl:call-template></td><td><xsl:call-template name="hours"><xsl:with-param name="t" select="BasicTotal/Actual"/></xsl:call-template></td></tr>
          <tr><td>Additional</td><td><xsl:call-template name="hours"><xsl:with-param name="t" select="AdditionalTotal/Estimated"/></xsl:call-template></td><td><xsl:call-template name="hours"><xsl:with-param name="t" select="AdditionalTotal/Actual"/></xsl:call-template></td></tr>
          <tr><th>Total</th><th><xsl:call-template name="hours"><xsl:with-param name="t" select="GrandTotal/Estimated"/></xsl:call-template></th><th><xsl:call-template name="hours"><xsl:with-param name="t" select="GrandTotal/Actual"/></xsl:call-template></th></tr>
        </table>
        <p><img src="{$LightBulbPath}" alt="Tip"/> Items whose subject starts with "Bug:" count as bugs.</p>
        <p style="font-size:8pt">Version <xsl:value-of select="ApplicationVersion"/>; generated in <xsl:value-of select="ReportGenerationTime"/> second(s).</p>
      </body>
    </html>
  </xsl:template>

  <xsl:template name="list">
    <xsl:param name="rows"/>
    <table border="1" cellpadding="3" cellspacing="0">
      <tr><th>ID</th><th>Subject</th><th>Status</th><th>Estimated</th><th>Actual</th></tr>
      <xsl:for-each select="$rows">
        <tr>
          <td><xsl:value-of select="IncidentID"/></td>
          <td><a href="{URL}"><xsl:value-of select="Subject"/></a></td>
          <td><xsl:value-of select="Status"/></td>
          <td><xsl:call-template name="hours"><xsl:with-param name="t" select="EstimatedHours"/></xsl:call-template></td>
          <td><xsl:call-template name="hours"><xsl:with-param name="t" select="ActualHours"/></xsl:call-template></td>
        </tr>
      </xsl:for-each>
    </table>
  </xsl:template>

  <!-- "h:mm" as the chosen style shows it: through minutes, so totals over 24 hours stay whole. -->
  <xsl:template name="hours">
    <xsl:param name="t"/>
    <xsl:value-of select="conv:MinutesToHours(string(substring-before($t, ':') * 60 + substring-after($t, ':')))"/>
  </xsl:template>
</xsl:stylesheet>
