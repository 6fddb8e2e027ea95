<?xml version="1.0" encoding="utf-8"?>
<!--<EmailSubject>RE: Test Please -</EmailSubject>-->
<!-- Test Please Reply: the goals accomplished and the tasks completed, which are to be tested.
     Reads the IncidentSummary document ReportGenerator writes; zeros are shown in the style chosen
     in Options (urn:XsltDataConverter). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:conv="urn:XsltDataConverter" exclude-result-prefixes="conv">
  <xsl:output method="html" indent="yes"/>
  <xsl:param name="LightBulbPath"/>
  <xsl:param name="AdditionalItemsPersentage"/>

  <xsl:template match="/IncidentSummary">
    <html>
      <body style="font-family:Arial;font-size:10pt">
        <h2>Completed, to be tested</h2>
        <p><a href="{SummaryPath}"><xsl:value-of select="SummaryName"/></a></p>
        <table border="1" cellpadding="3" cellspacing="0">
          <tr><th>ID</th><th>Subject</th><th>From</th><th>Allocated To</th><th>Completed</th><th>Actual</th></tr>
          <xsl:for-each select="Incident[DateCompleted != '']">
            <tr>
              <td><xsl:value-of select="IncidentID"/></td>
              <td><a href="{URL}"><xsl:value-of select="Subject"/></a></td>
              <td><xsl:value-of select="From"/></td>
              <td><xsl:value-of select="AllocatedTo"/></td>
              <td><xsl:value-of select="DateCompleted"/></td>
              <td><xsl:call-template name="hours"><xsl:with-param name="t" select="ActualHours"/></xsl:call-template></td>
            </tr>
          </xsl:for-each>
        </table>
        <p>Completed <xsl:value-of select="count(Incident[DateCompleted != ''])"/> of <xsl:value-of select="count(Incident)"/> items;
          actual hours <xsl:call-template name="hours"><xsl:with-param name="t" select="GrandTotal/Actual"/></xsl:call-template>,
          remaining <xsl:call-template name="hours"><xsl:with-param name="t" select="GrandTotal/Remainder"/></xsl:call-template>.</p>
        <p><img src="{$LightBulbPath}" alt="Tip"/> Additional items: <xsl:value-of select="$AdditionalItemsPersentage"/> of the items.</p>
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
