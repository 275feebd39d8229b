<?xml version="1.0" encoding="utf-8"?>
<!-- Products Needed For Stock: reorderable products at or below their minimum stock, by supplier (ReportEngine.ProductsNeededForStock). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Products Needed For Stock</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Products Needed For Stock</h1>
        <p class="parameters">Printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>SKU</th><th>Description</th><th>Supplier</th><th>Supplier code</th><th>Manufacturer code</th><th class="number">Cost price</th><th class="number">In stock</th><th class="number">Minimum</th><th class="number">Reorder</th><th>Comments</th></tr>
          <xsl:for-each select="Body/Row">
            <tr>
              <td><xsl:value-of select="SKU"/></td>
              <td><xsl:value-of select="ProductDescription"/></td>
              <td><xsl:value-of select="SupplierName"/></td>
              <td><xsl:value-of select="SupplierSKU"/></td>
              <td><xsl:value-of select="ManufacturerSKU"/></td>
              <td class="number"><xsl:apply-templates select="CostPrice" mode="money"/></td>
              <td class="number"><xsl:value-of select="StockLevel"/></td>
              <td class="number"><xsl:value-of select="MinStockLevel"/></td>
              <td class="number"><xsl:value-of select="ReorderAmount"/></td>
              <td><xsl:value-of select="Comments"/></td>
            </tr>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>
  <!-- an amount the database may leave empty -->
  <xsl:template match="*" mode="money">
    <xsl:if test="string(.)"><xsl:value-of select="format-number(., '#,##0.00')"/></xsl:if>
  </xsl:template>
</xsl:stylesheet>
