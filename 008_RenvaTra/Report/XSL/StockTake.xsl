<?xml version="1.0" encoding="utf-8"?>
<!-- Stock Take: every stocked product by category and subcategory with its quantity and location (ReportEngine.StockTake). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Stock Take</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Stock Take</h1>
        <p class="parameters">Printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>SKU</th><th>Our code</th><th>Description</th><th>Manufacturer</th><th>Manufacturer code</th><th>Supplier</th><th>Supplier code</th><th>Location</th><th class="number">Qty</th></tr>
          <xsl:for-each select="Body/Group">
            <tr class="group"><td colspan="9"><xsl:value-of select="@GroupName"/></td></tr>
            <xsl:for-each select="SubGroup">
              <tr class="group"><td class="indent" colspan="9"><xsl:value-of select="@SubGroupName"/></td></tr>
              <xsl:for-each select="Row">
                <tr>
                  <td><xsl:value-of select="ProductSKU"/></td>
                  <td><xsl:value-of select="OurStockCode"/></td>
                  <td><xsl:value-of select="ProductDescription"/></td>
                  <td><xsl:value-of select="ManufacturerName"/></td>
                  <td><xsl:value-of select="ManufacturerSKU"/></td>
                  <td><xsl:value-of select="SupplierName"/></td>
                  <td><xsl:value-of select="SupplierSKU"/></td>
                  <td><xsl:value-of select="Location"/></td>
                  <td class="number"><xsl:value-of select="Qty"/></td>
                </tr>
              </xsl:for-each>
            </xsl:for-each>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
