<?xml version="1.0" encoding="UTF-8"?>
<!-- Proposition commerciale d'un devis : client, commercial, composants (quantité, prix net, total) et total net HT.
     Entrée : le SmartDataset Sds_Report (Document/Data/Donnees_Reporting/Infos_Devis) ; sortie : le document WordprocessingML. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:w="http://schemas.openxmlformats.org/wordprocessingml/2006/main">
  <xsl:output method="xml" encoding="UTF-8" standalone="yes"/>
  <xsl:decimal-format name="fr" decimal-separator="," grouping-separator=" "/>
  <xsl:template match="/">
    <xsl:apply-templates select="Document/Data/Donnees_Reporting/Infos_Devis"/>
  </xsl:template>
  <xsl:template match="Infos_Devis">
    <w:document>
      <w:body>
        <w:p><w:pPr><w:jc w:val="center"/></w:pPr><w:r><w:rPr><w:b/><w:sz w:val="36"/></w:rPr><w:t>Proposition commerciale</w:t></w:r></w:p>
        <w:p><w:r><w:t xml:space="preserve">Devis <xsl:value-of select="Estimates/EstimateId"/> - ligne <xsl:value-of select="Line"/> - <xsl:value-of select="Estimates/Designation"/></w:t></w:r></w:p>
        <w:p><w:r><w:t xml:space="preserve">Date : <xsl:value-of select="DateNow"/></w:t></w:r></w:p>
        <w:p><w:r><w:rPr><w:b/></w:rPr><w:t xml:space="preserve">Client : <xsl:value-of select="Customers/CompanyName"/></w:t></w:r></w:p>
        <w:p><w:r><w:t xml:space="preserve"><xsl:value-of select="concat(Customers/Title, ' ', Customers/FirstName, ' ', Customers/LastName)"/></w:t></w:r></w:p>
        <w:p><w:r><w:t xml:space="preserve"><xsl:value-of select="concat(Customers/Address1, ' ', Customers/Address2)"/></w:t></w:r></w:p>
        <w:p><w:r><w:t xml:space="preserve"><xsl:value-of select="concat(Customers/PostalCode, ' ', Customers/City)"/></w:t></w:r></w:p>
        <w:p><w:r><w:t xml:space="preserve">Votre interlocuteur : <xsl:value-of select="concat(Users/FirstName, ' ', Users/LastName, ' ', Users/Phone, ' ', Users/Email)"/></w:t></w:r></w:p>
        <w:tbl>
          <w:tblPr><w:tblW w:w="5000" w:type="pct"/><w:tblBorders><w:top w:val="single" w:sz="4"/><w:left w:val="single" w:sz="4"/><w:bottom w:val="single" w:sz="4"/><w:right w:val="single" w:sz="4"/><w:insideH w:val="single" w:sz="4"/><w:insideV w:val="single" w:sz="4"/></w:tblBorders></w:tblPr>
          <w:tblGrid><w:gridCol w:w="1500"/><w:gridCol w:w="4000"/><w:gridCol w:w="900"/><w:gridCol w:w="1400"/><w:gridCol w:w="1600"/></w:tblGrid>
          <w:tr>
            <w:tc><w:p><w:r><w:rPr><w:b/></w:rPr><w:t>Référence</w:t></w:r></w:p></w:tc>
            <w:tc><w:p><w:r><w:rPr><w:b/></w:rPr><w:t>Désignation</w:t></w:r></w:p></w:tc>
            <w:tc><w:p><w:r><w:rPr><w:b/></w:rPr><w:t>Qté</w:t></w:r></w:p></w:tc>
            <w:tc><w:p><w:r><w:rPr><w:b/></w:rPr><w:t>P.U. net</w:t></w:r></w:p></w:tc>
            <w:tc><w:p><w:r><w:rPr><w:b/></w:rPr><w:t>Total net</w:t></w:r></w:p></w:tc>
          </w:tr>
          <xsl:for-each select="LIGNES/LIGNE[Quantite &gt; 0]">
            <w:tr>
              <w:tc><w:p><w:r><w:t><xsl:value-of select="Key"/></w:t></w:r></w:p></w:tc>
              <w:tc><w:p><w:r><w:t><xsl:value-of select="Designation"/></w:t></w:r></w:p></w:tc>
              <w:tc><w:p><w:pPr><w:jc w:val="right"/></w:pPr><w:r><w:t><xsl:value-of select="Quantite"/></w:t></w:r></w:p></w:tc>
              <w:tc><w:p><w:pPr><w:jc w:val="right"/></w:pPr><w:r><w:t><xsl:value-of select="format-number(sum(Prix_Vente_Net), '# ##0,00', 'fr')"/></w:t></w:r></w:p></w:tc>
              <w:tc><w:p><w:pPr><w:jc w:val="right"/></w:pPr><w:r><w:t><xsl:value-of select="format-number(sum(Total_Prix_Vente_Net), '# ##0,00', 'fr')"/></w:t></w:r></w:p></w:tc>
            </w:tr>
          </xsl:for-each>
        </w:tbl>
        <w:p><w:pPr><w:jc w:val="right"/></w:pPr><w:r><w:rPr><w:b/></w:rPr><w:t xml:space="preserve">Total net HT : <xsl:value-of select="format-number(sum(LIGNES/Total_Prix_Net), '# ##0,00', 'fr')"/> €</w:t></w:r></w:p>
        <w:sectPr><w:pgSz w:w="11906" w:h="16838"/><w:pgMar w:top="1134" w:right="1134" w:bottom="1134" w:left="1134" w:header="709" w:footer="709" w:gutter="0"/></w:sectPr>
      </w:body>
    </w:document>
  </xsl:template>
</xsl:stylesheet>
