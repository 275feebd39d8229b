<?xml version="1.0" encoding="utf-8"?>
<!-- Trade Price List: published products by category and subcategory at trade margins (ReportEngine.PriceList). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Trade Price List</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Trade Price List</h1>
        <p class="parameters">Printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>SKU</th><th>Description</th><th>Our code</th><th>Supplier code</th><th>Manufacturer code</th><th>EAN</th><th class="number">In stock</th><th class="number">VAT %</th><th class="number">Ex VAT</th><th class="number">Inc VAT</th></tr>
          <xsl:for-each select="Body/Group">
            <tr class="group"><td colspan="10"><xsl:value-of select="@GroupName"/></td></tr>
            <xsl:for-each select="SubGroup">
              <tr class="group"><td class="indent" colspan="10"><xsl:value-of select="@SubGroupName"/></td></tr>
              <xsl:for-each select="Row">
                <tr>
                  <td><xsl:value-of select="ProductSKU"/></td>
                  <td><xsl:value-of select="ProductDescription"/></td>
                  <td><xsl:value-of select="OurSKU"/></td>
                  <td><xsl:value-of select="SupplierSKU"/></td>
                  <td><xsl:value-of select="ManufacturerSKU"/></td>
                  <td><xsl:value-of select="EAN"/></td>
                  <td class="number"><xsl:value-of select="StockLevel"/></td>
                  <td class="number"><xsl:value-of select="TaxRate"/></td>
                  <td class="number"><xsl:apply-templates select="ExTaxPrice" mode="money"/></td>
                  <td class="number"><xsl:apply-templates select="IncTaxPrice" mode="money"/></td>
                </tr>
              </xsl:for-each>
            </xsl:for-each>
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
