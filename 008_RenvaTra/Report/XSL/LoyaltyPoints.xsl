<?xml version="1.0" encoding="utf-8"?>
<!-- Loyalty Points: each customer's redeemed value and current points (ReportEngine.LoyaltyPoints). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Loyalty Points</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Loyalty Points</h1>
        <p class="parameters">Printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>Customer</th><th class="number">Redeemed</th><th class="number">Current points</th><th class="number">Current value</th></tr>
          <xsl:for-each select="Body/Row">
            <tr>
              <td><xsl:value-of select="CustomerName"/></td>
              <td class="number"><xsl:value-of select="format-number(Redeemed, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(CurrentPoints, '#,##0.##')"/></td>
              <td class="number"><xsl:value-of select="format-number(CurrentValue, '#,##0.00')"/></td>
            </tr>
          </xsl:for-each>
          <tr class="total">
            <td>Total</td>
            <td class="number"><xsl:value-of select="format-number(Summary/Redeemed, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/CurrentPoints, '#,##0.##')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/CurrentValue, '#,##0.00')"/></td>
          </tr>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
