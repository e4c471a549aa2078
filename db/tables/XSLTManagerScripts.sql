CREATE TABLE XSLTManagerScripts (
  XSLTManagerScriptID INT AUTO_INCREMENT PRIMARY KEY,
  XSLTManagerID BIGINT NOT NULL,
  Script MEDIUMTEXT NOT NULL,
  HeaderText TEXT
);
-- Breeze: one CSV line per item, code, quoted description and price.
INSERT INTO XSLTManagerScripts (XSLTManagerScriptID, XSLTManagerID, Script) VALUES (170000, 170000,
'<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
<xsl:output method="text" encoding="us-ascii"/>
<xsl:template match="/">
<xsl:for-each select="Root/tbResults">
<xsl:value-of select="ItemCode"/>,"<xsl:value-of select="translate(Description, ''&quot;'', '''')"/>",<xsl:value-of select="format-number(SalesUnitPrice, ''0.00'')"/><xsl:text>&#13;&#10;</xsl:text>
</xsl:for-each>
</xsl:template>
</xsl:stylesheet>');
-- NAXML merchandise code maintenance (MTC): the store's departments.
INSERT INTO XSLTManagerScripts (XSLTManagerScriptID, XSLTManagerID, Script) VALUES (170001, 170001,
'<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.naxml.org/POSBO/Vocabulary/2003-10-16">
<xsl:output method="xml" indent="yes" encoding="utf-8"/>
<xsl:template match="/">
<NAXML-MaintenanceRequest version="3.4">
<TransmissionHeader><StoreLocationID><xsl:value-of select="Root/tbResults[1]/StoreNumber"/></StoreLocationID><VendorName>Brinofen</VendorName></TransmissionHeader>
<MerchandiseCodeMaintenance>
<TableAction type="update"/>
<RecordAction type="addchange"/>
<xsl:for-each select="Root/tbResults">
<MCTDetail>
<RecordAction type="addchange"/>
<MerchandiseCode><xsl:value-of select="SalesItemDeptID"/></MerchandiseCode>
<MCTData><ActiveFlag value="yes"/><MerchandiseCodeDescription><xsl:value-of select="SalesItemDept"/></MerchandiseCodeDescription></MCTData>
</MCTDetail>
</xsl:for-each>
</MerchandiseCodeMaintenance>
</NAXML-MaintenanceRequest>
</xsl:template>
</xsl:stylesheet>');
-- NAXML item maintenance (ITT): the store's items with their merchandise code and price.
INSERT INTO XSLTManagerScripts (XSLTManagerScriptID, XSLTManagerID, Script) VALUES (170002, 170002,
'<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.naxml.org/POSBO/Vocabulary/2003-10-16">
<xsl:output method="xml" indent="yes" encoding="utf-8"/>
<xsl:template match="/">
<NAXML-MaintenanceRequest version="3.4">
<TransmissionHeader><StoreLocationID><xsl:value-of select="Root/tbResults[1]/StoreNumber"/></StoreLocationID><VendorName>Brinofen</VendorName></TransmissionHeader>
<ItemMaintenance>
<TableAction type="update"/>
<RecordAction type="addchange"/>
<xsl:for-each select="Root/tbResults">
<ITTDetail>
<RecordAction type="addchange"/>
<ItemCode><POSCodeFormat format="plu"/><POSCode><xsl:value-of select="ItemCode"/></POSCode></ItemCode>
<ITTData><ActiveFlag value="yes"/><MerchandiseCode><xsl:value-of select="SalesItemDeptID"/></MerchandiseCode><RegularSellPrice><xsl:value-of select="format-number(SalesUnitPrice, ''0.00'')"/></RegularSellPrice><Description><xsl:value-of select="Description"/></Description><SellingUnits>1</SellingUnits></ITTData>
</ITTDetail>
</xsl:for-each>
</ItemMaintenance>
</NAXML-MaintenanceRequest>
</xsl:template>
</xsl:stylesheet>');
