<?xml version="1.0" encoding="utf-8"?>
<!--<EmailSubject>New Version Released -</EmailSubject>-->
<!-- New Version: tells users what the new release achieved: the completed tasks and the release
     notes (the folder's "Release Summary" post). Reads the IncidentSummary document ReportGenerator
     writes. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:conv="urn:XsltDataConverter" exclude-result-prefixes="conv">
  <xsl:output method="html" indent="yes"/>
  <xsl:param name="LightBulbPath"/>

  <xsl:template match="/IncidentSummary">
    <html>
      <body style="font-family:Arial;font-size:10pt">
        <h2>New Version Released</h2>
        <p><a href="{SummaryPath}"><xsl:value-of select="SummaryName"/></a></p>
        <xsl:if test="ReleaseNotes != ''">
          <h3>Release notes</h3>
          <pre><xsl:value-of select="ReleaseNotes"/></pre>
        </xsl:if>
        <h3>In this release</h3>
        <ul>
          <xsl:for-each select="Incident[DateCompleted != '']">
            <li><xsl:value-of select="Subject"/> (<xsl:value-of select="IncidentID"/>)</li>
          </xsl:for-each>
        </ul>
        <p><img src="{$LightBulbPath}" alt="Tip"/> <xsl:value-of select="count(Incident[DateCompleted != ''])"/> items completed, in <xsl:call-template name="hours"><xsl:with-param name="t" select="GrandTotal/Actual"/></xsl:call-template> hours.</p>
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
