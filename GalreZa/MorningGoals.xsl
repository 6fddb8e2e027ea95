<?xml version="1.0" encoding="utf-8"?>
<!-- The morning goals mail: MorningGoalsGenerator transforms its goals document (MorningGoals:
     a Folder per checked folder, selection or inbox summary, with its Incident rows, then a
     ReleaseFolderSummary per checked folder) into the HTML body of the goals mail. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
                xmlns:conv="urn:XsltDataConverter" exclude-result-prefixes="conv">
  <xsl:output method="html" indent="yes" />

  <xsl:param name="ApplicationVersion" select="''" />
  <xsl:param name="IsInfoBlurbShown" select="true()" />
  <xsl:param name="ReportEncounteredError" select="'False'" />
  <xsl:param name="ReportGenerationTime" select="'0'" />
  <xsl:param name="SelectedItems" select="0" />

  <xsl:template match="/MorningGoals">
    <html>
      <body style="font-family: Arial; font-size: 10pt">
        <p><b>Morning Goals</b></p>
        <xsl:if test="$IsInfoBlurbShown">
          <p>Below are the items I plan to work on today; the number before each is its priority. Please tell me if the order should change.</p>
        </xsl:if>
        <xsl:if test="$ReportEncounteredError = 'True'">
          <p style="color: red">Some selected items or folders could not be read; this list may be incomplete.</p>
        </xsl:if>
        <xsl:apply-templates select="Folder" />
        <xsl:if test="ReleaseFolderSummary">
          <p><b>Folder summary</b></p>
          <table border="1" cellspacing="0" cellpadding="2" style="font-size: 9pt">
            <tr>
              <th>Folder</th><th>Initial items</th><th>Initial hours</th>
              <th>In progress (basic)</th><th>In progress (additional)</th>
              <th>Remaining important</th><th>Remaining total</th><th>Remaining hours</th>
            </tr>
            <xsl:apply-templates select="ReleaseFolderSummary" />
          </table>
        </xsl:if>
        <p style="font-size: 8pt; color: gray">
          <xsl:value-of select="$SelectedItems" /> items listed in <xsl:value-of select="$ReportGenerationTime" /> seconds by CYVETO eXtreme Emails! <xsl:value-of select="$ApplicationVersion" />
        </p>
      </body>
    </html>
  </xsl:template>

  <xsl:template match="Folder">
    <p>
      <b><xsl:value-of select="@FolderName" /></b>:
      <xsl:value-of select="@TotalItemCount" /> items, <xsl:value-of select="@ImportantCount" /> important, <xsl:value-of select="conv:GetDuration(string(@EstimatedTotal))" /> hours left
    </p>
    <xsl:if test="Incident">
      <table border="1" cellspacing="0" cellpadding="2" style="font-size: 9pt">
        <tr><th>P</th><th>Subject</th><th>From</th><th>Status</th><th>Estimated</th><th>Actual</th></tr>
        <xsl:for-each select="Incident">
          <xsl:sort select="@PNo" data-type="number" />
          <tr>
            <td><xsl:value-of select="conv:GetNumber(string(@PNo))" /></td>
            <td>
              <a href="{@URL}">
                <xsl:if test="@Important = 'True'"><xsl:attribute name="style">color: red</xsl:attribute></xsl:if>
                <xsl:value-of select="@Subject" />
              </a>
            </td>
            <td><xsl:value-of select="@From" /></td>
            <td><xsl:value-of select="@Status" /></td>
            <td><xsl:value-of select="conv:GetDuration(string(@EstimatedHours))" /></td>
            <td><xsl:value-of select="conv:GetDuration(string(@ActualHours))" /></td>
          </tr>
        </xsl:for-each>
      </table>
    </xsl:if>
  </xsl:template>

  <xsl:template match="ReleaseFolderSummary">
    <tr>
      <td><xsl:value-of select="@ReleaseFolderName" /></td>
      <td><xsl:value-of select="conv:GetNumber(string(InitialSize/Items))" /></td>
      <td><xsl:value-of select="InitialSize/Hours" /></td>
      <td><xsl:value-of select="conv:GetNumber(string(InProgressSize/Basic/Items))" /></td>
      <td><xsl:value-of select="conv:GetNumber(string(InProgressSize/Additional/Items))" /></td>
      <td><xsl:value-of select="conv:GetNumber(string(RemainingSize/Important/Items))" /></td>
      <td><xsl:value-of select="conv:GetNumber(string(RemainingSize/Total/Items))" /></td>
      <td><xsl:value-of select="RemainingSize/Total/Hours" /></td>
    </tr>
  </xsl:template>
</xsl:stylesheet>
