<?xml version="1.0" encoding="utf-8"?>
<!--
  importxsl (pkmresources): turns any XML document into one KM-Entity subtree for File > Import XML
  (frmPKMMain.doImportXML). The document element becomes the top entity and each element keeps
  its name as Ent-Name.
  isLeafEntities not passed: an element with child elements or XML attributes is an entity, a
  plain text element becomes an attribute (name and value) of its parent entity.
  isLeafEntities = 'true': every element is an entity.
  XML attributes become entity attributes, and an entity without child elements keeps its own
  text in an attribute of its own name. UIDs are placeholders; the import gives new ones.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="no" />
  <xsl:param name="isLeafEntities" select="'false'" />

  <xsl:template match="/">
    <xsl:apply-templates select="*" mode="entity" />
  </xsl:template>

  <xsl:template match="*" mode="entity">
    <KM-Entity UID="E{generate-id()}" Expanded="True">
      <Ent-Name><xsl:value-of select="local-name()" /></Ent-Name>
      <Sub-Entity-List>
        <xsl:apply-templates select="*[$isLeafEntities = 'true' or * or @*]" mode="entity" />
      </Sub-Entity-List>
      <Attribute-List>
        <xsl:apply-templates select="@*" mode="attribute" />
        <xsl:apply-templates select="*[not($isLeafEntities = 'true' or * or @*)]" mode="attribute" />
        <xsl:apply-templates select="self::*[not(*) and normalize-space(.) != '']" mode="attribute" />
      </Attribute-List>
      <Att-Local-Reference-List />
      <Handle-List />
      <Reference-File-List />
      <Comment-List />
    </KM-Entity>
  </xsl:template>

  <xsl:template match="@*|*" mode="attribute">
    <Ent-Attribute UID="A{generate-id()}" Expanded="True">
      <Att-Name><xsl:value-of select="local-name()" /></Att-Name>
      <Att-Value><xsl:value-of select="normalize-space(.)" /></Att-Value>
      <Att-Description />
      <Att-Derivation><Att-Derivation-Expression-List /></Att-Derivation>
      <Att-Local-Reference-List />
    </Ent-Attribute>
  </xsl:template>

</xsl:stylesheet>
