<?xml version="1.0" encoding="utf-8"?>
<!-- Active Jobs List: placed orders that are active or quotes in progress (ReportEngine.ActiveJobsList). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Active Jobs List</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Active Jobs List</h1>
        <p class="parameters">Printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>Order No</th><th>Date placed</th><th>Customer</th><th>Status</th><th>Comments</th></tr>
          <xsl:for-each select="Body/Row">
            <tr>
              <td><xsl:value-of select="OrderNo"/></td>
              <td><xsl:value-of select="DatePlaced"/></td>
              <td><xsl:value-of select="CustomerName"/></td>
              <td><xsl:value-of select="OrderStatus"/></td>
              <td><xsl:value-of select="Comments"/></td>
            </tr>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
