<?xml version="1.0" encoding="utf-8"?>
<!--
  reportsxsl (pkmresources): turns the model XML (PKM) into the HTML summary report
  (GUIModules.generateReport). Each do...Report parameter adds its section, in the order
  entity tree, entity summary, attributes, derivations, global variables, local variables,
  reference files; the display... parameters add columns. A flag counts only when it is 'true'.
  The variable lists are runs of "UID value," entries (GUIModules.GlobalVarsSource... /
  LocalVarsSource...).
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" indent="yes" encoding="utf-8" />

  <xsl:param name="doEntityTreeReport" />
  <xsl:param name="titleEntity" select="'Entity Tree'" />
  <xsl:param name="displayPartNumber" />
  <xsl:param name="displayEntities" />
  <xsl:param name="displayAttributes" />
  <xsl:param name="displayLocals" />
  <xsl:param name="displayGlobals" />

  <xsl:param name="doEntitySummaryReport" />
  <xsl:param name="titleEntitySummary" select="'Entity Summary'" />
  <xsl:param name="displayESRefFiles" />
  <xsl:param name="displayESComments" />
  <xsl:param name="displayESAttributes" />

  <xsl:param name="doAttributeSummaryReport" />
  <xsl:param name="titleAttributes" select="'Attribute Summary'" />
  <xsl:param name="displayParentName" />
  <xsl:param name="displayParentNumber" />
  <xsl:param name="displayAttributeName" />
  <xsl:param name="displayAttributeValue" />
  <xsl:param name="displayAttributeRefFile" />
  <xsl:param name="displayAttributeComment" />
  <xsl:param name="displayAttributeLocalVar" />

  <xsl:param name="doDerivationSummaryReport" />
  <xsl:param name="titleDerivation" select="'Derivation Summary'" />
  <xsl:param name="displayDerivationAttributeParentName" />
  <xsl:param name="displayDerivationAttributeName" />
  <xsl:param name="displayDerivationAttributeValue" />
  <xsl:param name="displayDerivationAttributeRefFiles" />
  <xsl:param name="displayDerivationAttributeComments" />
  <xsl:param name="displayDerivationAttributeLocalVars" />
  <xsl:param name="displayDerivationExpNumber" />
  <xsl:param name="displayDerivationExp" />
  <xsl:param name="displayDerivationExpRefFiles" />
  <xsl:param name="displayDerivationExpComments" />

  <xsl:param name="doGlobalVariableReport" />
  <xsl:param name="titleGlobalVariable" select="'Global Variables'" />
  <xsl:param name="displayGlobalName" />
  <xsl:param name="displayGlobalSourceEntity" />
  <xsl:param name="displayGlobalSourceAttribute" />
  <xsl:param name="displayGlobalSourceModel" />
  <xsl:param name="globalVarPaths" />
  <xsl:param name="globalVarAttributes" />
  <xsl:param name="globalVarEntities" />

  <xsl:param name="doLocalVariableReport" />
  <xsl:param name="titleLocalVariable" select="'Local Variables'" />
  <xsl:param name="displayLocalName" />
  <xsl:param name="displayLocalSourceEntity" />
  <xsl:param name="displayLocalSourceAttribute" />
  <xsl:param name="displayLocalSourceModel" />
  <xsl:param name="localVarPaths" />
  <xsl:param name="localVarAttributes" />
  <xsl:param name="localVarEntities" />

  <xsl:param name="doReferenceFileReport" />
  <xsl:param name="titleReferenceFile" select="'Reference Files'" />
  <xsl:param name="displayRefFileParentItem" />
  <xsl:param name="displayRefFileName" />
  <xsl:param name="displayRefFileAlias" />
  <xsl:param name="displayRefFileFullpath" />
  <xsl:param name="displayRefFileNotes" />

  <xsl:param name="KMname" />
  <xsl:param name="companyName" />
  <xsl:param name="logoFileName" />
  <xsl:param name="companylogoAlign" select="'Left'" />
  <xsl:param name="companyNameStyle" />
  <xsl:param name="reportTitleStyle" />
  <xsl:param name="reportBodyFont" />
  <xsl:param name="reportBodyStyle" />
  <xsl:param name="cellTitlesStyle" />
  <xsl:param name="KMnameStyle" />
  <xsl:param name="showGrid" />
  <xsl:param name="markedOnly" />
  <xsl:param name="currentGroup" />
  <xsl:param name="currentBranchOnly" />
  <xsl:param name="currentEntityOnly" />
  <xsl:param name="currentEntityUID" />

  <!-- Entities the report covers: the current entity or branch when asked, marked ones only
       when asked. -->
  <xsl:variable name="entities" select="/PKM//KM-Entity[
      ($currentEntityUID = '' or not($currentEntityOnly = 'true' or $currentBranchOnly = 'true')
       or ($currentEntityOnly = 'true' and @UID = $currentEntityUID)
       or ($currentBranchOnly = 'true' and ancestor-or-self::KM-Entity/@UID = $currentEntityUID))
      and ($markedOnly != 'true' or contains(@Groups, concat('|', $currentGroup, '|')))]" />
  <xsl:variable name="attributes" select="$entities/Attribute-List/Ent-Attribute[
      $markedOnly != 'true' or contains(@Groups, concat('|', $currentGroup, '|'))]" />
  <xsl:variable name="border">
    <xsl:choose>
      <xsl:when test="$showGrid = 'true'">1</xsl:when>
      <xsl:otherwise>0</xsl:otherwise>
    </xsl:choose>
  </xsl:variable>

  <xsl:template match="/">
    <html>
      <head>
        <title><xsl:value-of select="$KMname" /></title>
        <style type="text/css">
          body { <xsl:value-of select="$reportBodyStyle" /> }
          td { <xsl:value-of select="$reportBodyFont" />; vertical-align: top }
          th { <xsl:value-of select="$cellTitlesStyle" /> }
          table { border-collapse: collapse; margin-bottom: 12pt }
        </style>
      </head>
      <body>
        <xsl:if test="$companyName != '' or ($logoFileName != '' and $logoFileName != 'file:///')">
          <div style="text-align: {translate($companylogoAlign, 'CELNRT', 'celnrt')}">
            <xsl:if test="$logoFileName != '' and $logoFileName != 'file:///'">
              <img src="{$logoFileName}" alt="" />
              <br />
            </xsl:if>
            <span style="{$companyNameStyle}"><xsl:value-of select="$companyName" /></span>
          </div>
        </xsl:if>
        <xsl:if test="$KMname != ''">
          <p style="{$KMnameStyle}"><xsl:value-of select="$KMname" /></p>
        </xsl:if>
        <xsl:if test="$doEntityTreeReport = 'true'"><xsl:call-template name="entityTree" /></xsl:if>
        <xsl:if test="$doEntitySummaryReport = 'true'"><xsl:call-template name="entitySummary" /></xsl:if>
        <xsl:if test="$doAttributeSummaryReport = 'true'"><xsl:call-template name="attributeSummary" /></xsl:if>
        <xsl:if test="$doDerivationSummaryReport = 'true'"><xsl:call-template name="derivationSummary" /></xsl:if>
        <xsl:if test="$doGlobalVariableReport = 'true'"><xsl:call-template name="globalVariables" /></xsl:if>
        <xsl:if test="$doLocalVariableReport = 'true'"><xsl:call-template name="localVariables" /></xsl:if>
        <xsl:if test="$doReferenceFileReport = 'true'"><xsl:call-template name="referenceFiles" /></xsl:if>
      </body>
    </html>
  </xsl:template>

  <!-- Entity tree: one indented row per entity, its attributes and local variables below it. -->
  <xsl:template name="entityTree">
    <h2 style="{$reportTitleStyle}"><xsl:value-of select="$titleEntity" /></h2>
    <table border="{$border}" cellpadding="2">
      <xsl:for-each select="$entities">
        <xsl:variable name="indent" select="(count(ancestor::KM-Entity)) * 20" />
        <xsl:if test="$displayEntities = 'true' or $displayPartNumber = 'true'">
          <tr>
            <td style="padding-left: {$indent}px">
              <xsl:if test="$displayPartNumber = 'true'">
                <xsl:apply-templates select="." mode="number" /><xsl:text> </xsl:text>
              </xsl:if>
              <xsl:if test="$displayEntities = 'true'"><b><xsl:value-of select="Ent-Name" /></b></xsl:if>
            </td>
          </tr>
        </xsl:if>
        <xsl:for-each select="Attribute-List/Ent-Attribute[$markedOnly != 'true' or contains(@Groups, concat('|', $currentGroup, '|'))]">
          <xsl:if test="$displayAttributes = 'true'">
            <tr>
              <td style="padding-left: {$indent + 20}px">
                <xsl:value-of select="Att-Name" /> = <xsl:value-of select="Att-Value" />
              </td>
            </tr>
          </xsl:if>
          <xsl:if test="$displayLocals = 'true'">
            <xsl:for-each select="Att-Local-Reference-List/Reference">
              <tr>
                <td style="padding-left: {$indent + 40}px">
                  <i><xsl:apply-templates select="." mode="localName" /></i> = <xsl:value-of select="Ent-Attribute/Att-Value" />
                </td>
              </tr>
            </xsl:for-each>
          </xsl:if>
        </xsl:for-each>
      </xsl:for-each>
    </table>
    <xsl:if test="$displayGlobals = 'true' and /PKM/Global-Reference-List/Reference">
      <table border="{$border}" cellpadding="2">
        <tr><th>Global Variable</th><th>Value</th></tr>
        <xsl:for-each select="/PKM/Global-Reference-List/Reference">
          <tr>
            <td><xsl:value-of select="substring(@UID, 2)" /></td>
            <td><xsl:value-of select="Ent-Attribute/Att-Value" /></td>
          </tr>
        </xsl:for-each>
      </table>
    </xsl:if>
  </xsl:template>

  <!-- Entity summary: per entity its attributes, comments and reference files. -->
  <xsl:template name="entitySummary">
    <h2 style="{$reportTitleStyle}"><xsl:value-of select="$titleEntitySummary" /></h2>
    <xsl:for-each select="$entities">
      <h3><xsl:value-of select="Ent-Name" /></h3>
      <xsl:variable name="atts" select="Attribute-List/Ent-Attribute[$markedOnly != 'true' or contains(@Groups, concat('|', $currentGroup, '|'))]" />
      <xsl:if test="$displayESAttributes = 'true' and $atts">
        <table border="{$border}" cellpadding="2">
          <tr><th>Attribute</th><th>Value</th></tr>
          <xsl:for-each select="$atts">
            <tr><td><xsl:value-of select="Att-Name" /></td><td><xsl:value-of select="Att-Value" /></td></tr>
          </xsl:for-each>
        </table>
      </xsl:if>
      <xsl:if test="$displayESComments = 'true'">
        <xsl:for-each select="Comment-List/Comment">
          <p><xsl:value-of select="Text" /></p>
        </xsl:for-each>
      </xsl:if>
      <xsl:if test="$displayESRefFiles = 'true' and Reference-File-List/Reference-File">
        <ul>
          <xsl:for-each select="Reference-File-List/Reference-File">
            <li><xsl:value-of select="Path" /></li>
          </xsl:for-each>
        </ul>
      </xsl:if>
    </xsl:for-each>
  </xsl:template>

  <!-- Attribute summary: one row per attribute. -->
  <xsl:template name="attributeSummary">
    <h2 style="{$reportTitleStyle}"><xsl:value-of select="$titleAttributes" /></h2>
    <table border="{$border}" cellpadding="2">
      <tr>
        <xsl:if test="$displayParentNumber = 'true'"><th>Number</th></xsl:if>
        <xsl:if test="$displayParentName = 'true'"><th>Entity</th></xsl:if>
        <xsl:if test="$displayAttributeName = 'true'"><th>Attribute</th></xsl:if>
        <xsl:if test="$displayAttributeValue = 'true'"><th>Value</th></xsl:if>
        <xsl:if test="$displayAttributeRefFile = 'true'"><th>Reference Files</th></xsl:if>
        <xsl:if test="$displayAttributeComment = 'true'"><th>Comments</th></xsl:if>
        <xsl:if test="$displayAttributeLocalVar = 'true'"><th>Local Variables</th></xsl:if>
      </tr>
      <xsl:for-each select="$attributes">
        <tr>
          <xsl:if test="$displayParentNumber = 'true'"><td><xsl:apply-templates select="../.." mode="number" /></td></xsl:if>
          <xsl:if test="$displayParentName = 'true'"><td><xsl:value-of select="../../Ent-Name" /></td></xsl:if>
          <xsl:if test="$displayAttributeName = 'true'"><td><xsl:value-of select="Att-Name" /></td></xsl:if>
          <xsl:if test="$displayAttributeValue = 'true'"><td><xsl:value-of select="Att-Value" /></td></xsl:if>
          <xsl:if test="$displayAttributeRefFile = 'true'"><td><xsl:apply-templates select="." mode="refFiles" /></td></xsl:if>
          <xsl:if test="$displayAttributeComment = 'true'"><td><xsl:apply-templates select="." mode="comments" /></td></xsl:if>
          <xsl:if test="$displayAttributeLocalVar = 'true'"><td><xsl:apply-templates select="." mode="locals" /></td></xsl:if>
        </tr>
      </xsl:for-each>
    </table>
  </xsl:template>

  <!-- Derivation summary: one row per derivation expression of an attribute. -->
  <xsl:template name="derivationSummary">
    <h2 style="{$reportTitleStyle}"><xsl:value-of select="$titleDerivation" /></h2>
    <table border="{$border}" cellpadding="2">
      <tr>
        <xsl:if test="$displayDerivationAttributeParentName = 'true'"><th>Entity</th></xsl:if>
        <xsl:if test="$displayDerivationAttributeName = 'true'"><th>Attribute</th></xsl:if>
        <xsl:if test="$displayDerivationAttributeValue = 'true'"><th>Value</th></xsl:if>
        <xsl:if test="$displayDerivationAttributeRefFiles = 'true'"><th>Reference Files</th></xsl:if>
        <xsl:if test="$displayDerivationAttributeComments = 'true'"><th>Comments</th></xsl:if>
        <xsl:if test="$displayDerivationAttributeLocalVars = 'true'"><th>Local Variables</th></xsl:if>
        <xsl:if test="$displayDerivationExpNumber = 'true'"><th>No.</th></xsl:if>
        <xsl:if test="$displayDerivationExp = 'true'"><th>Expression</th></xsl:if>
        <xsl:if test="$displayDerivationExpRefFiles = 'true'"><th>Expression Reference Files</th></xsl:if>
        <xsl:if test="$displayDerivationExpComments = 'true'"><th>Expression Comments</th></xsl:if>
      </tr>
      <xsl:for-each select="$attributes/Att-Derivation/Att-Derivation-Expression-List/DExp">
        <xsl:variable name="att" select="../../.." />
        <tr>
          <xsl:if test="$displayDerivationAttributeParentName = 'true'"><td><xsl:value-of select="$att/../../Ent-Name" /></td></xsl:if>
          <xsl:if test="$displayDerivationAttributeName = 'true'"><td><xsl:value-of select="$att/Att-Name" /></td></xsl:if>
          <xsl:if test="$displayDerivationAttributeValue = 'true'"><td><xsl:value-of select="$att/Att-Value" /></td></xsl:if>
          <xsl:if test="$displayDerivationAttributeRefFiles = 'true'"><td><xsl:apply-templates select="$att" mode="refFiles" /></td></xsl:if>
          <xsl:if test="$displayDerivationAttributeComments = 'true'"><td><xsl:apply-templates select="$att" mode="comments" /></td></xsl:if>
          <xsl:if test="$displayDerivationAttributeLocalVars = 'true'"><td><xsl:apply-templates select="$att" mode="locals" /></td></xsl:if>
          <xsl:if test="$displayDerivationExpNumber = 'true'"><td><xsl:value-of select="count(preceding-sibling::DExp) + 1" /></td></xsl:if>
          <xsl:if test="$displayDerivationExp = 'true'"><td><xsl:value-of select="Att-Derivation-Expression" /></td></xsl:if>
          <xsl:if test="$displayDerivationExpRefFiles = 'true'"><td><xsl:apply-templates select="." mode="refFiles" /></td></xsl:if>
          <xsl:if test="$displayDerivationExpComments = 'true'"><td><xsl:apply-templates select="." mode="comments" /></td></xsl:if>
        </tr>
      </xsl:for-each>
    </table>
  </xsl:template>

  <!-- Global variables: the model's global references and where their values come from. -->
  <xsl:template name="globalVariables">
    <h2 style="{$reportTitleStyle}"><xsl:value-of select="$titleGlobalVariable" /></h2>
    <table border="{$border}" cellpadding="2">
      <tr>
        <xsl:if test="$displayGlobalName = 'true'"><th>Name</th></xsl:if>
        <th>Value</th>
        <xsl:if test="$displayGlobalSourceEntity = 'true'"><th>Source Entity</th></xsl:if>
        <xsl:if test="$displayGlobalSourceAttribute = 'true'"><th>Source Attribute</th></xsl:if>
        <xsl:if test="$displayGlobalSourceModel = 'true'"><th>Source Model</th></xsl:if>
      </tr>
      <xsl:for-each select="/PKM/Global-Reference-List/Reference">
        <tr>
          <xsl:if test="$displayGlobalName = 'true'"><td><xsl:value-of select="substring(@UID, 2)" /></td></xsl:if>
          <td><xsl:value-of select="Ent-Attribute/Att-Value" /></td>
          <xsl:if test="$displayGlobalSourceEntity = 'true'">
            <td><xsl:call-template name="listValue"><xsl:with-param name="list" select="$globalVarEntities" /></xsl:call-template></td>
          </xsl:if>
          <xsl:if test="$displayGlobalSourceAttribute = 'true'">
            <td><xsl:call-template name="listValue"><xsl:with-param name="list" select="$globalVarAttributes" /></xsl:call-template></td>
          </xsl:if>
          <xsl:if test="$displayGlobalSourceModel = 'true'">
            <td><xsl:call-template name="listValue"><xsl:with-param name="list" select="$globalVarPaths" /></xsl:call-template></td>
          </xsl:if>
        </tr>
      </xsl:for-each>
    </table>
  </xsl:template>

  <!-- Local variables: the references held by the attributes of the covered entities. -->
  <xsl:template name="localVariables">
    <h2 style="{$reportTitleStyle}"><xsl:value-of select="$titleLocalVariable" /></h2>
    <table border="{$border}" cellpadding="2">
      <tr>
        <xsl:if test="$displayLocalName = 'true'"><th>Name</th></xsl:if>
        <th>Used by</th>
        <th>Value</th>
        <xsl:if test="$displayLocalSourceEntity = 'true'"><th>Source Entity</th></xsl:if>
        <xsl:if test="$displayLocalSourceAttribute = 'true'"><th>Source Attribute</th></xsl:if>
        <xsl:if test="$displayLocalSourceModel = 'true'"><th>Source Model</th></xsl:if>
      </tr>
      <xsl:for-each select="$attributes/Att-Local-Reference-List/Reference">
        <tr>
          <xsl:if test="$displayLocalName = 'true'"><td><xsl:apply-templates select="." mode="localName" /></td></xsl:if>
          <td><xsl:value-of select="../../../../Ent-Name" />.<xsl:value-of select="../../Att-Name" /></td>
          <td><xsl:value-of select="Ent-Attribute/Att-Value" /></td>
          <xsl:if test="$displayLocalSourceEntity = 'true'">
            <td><xsl:call-template name="listValue"><xsl:with-param name="list" select="$localVarEntities" /></xsl:call-template></td>
          </xsl:if>
          <xsl:if test="$displayLocalSourceAttribute = 'true'">
            <td><xsl:call-template name="listValue"><xsl:with-param name="list" select="$localVarAttributes" /></xsl:call-template></td>
          </xsl:if>
          <xsl:if test="$displayLocalSourceModel = 'true'">
            <td><xsl:call-template name="listValue"><xsl:with-param name="list" select="$localVarPaths" /></xsl:call-template></td>
          </xsl:if>
        </tr>
      </xsl:for-each>
    </table>
  </xsl:template>

  <!-- Reference files of the covered entities, their attributes and derivation expressions. -->
  <xsl:template name="referenceFiles">
    <h2 style="{$reportTitleStyle}"><xsl:value-of select="$titleReferenceFile" /></h2>
    <table border="{$border}" cellpadding="2">
      <tr>
        <xsl:if test="$displayRefFileParentItem = 'true'"><th>Item</th></xsl:if>
        <xsl:if test="$displayRefFileName = 'true'"><th>File</th></xsl:if>
        <xsl:if test="$displayRefFileAlias = 'true'"><th>Alias</th></xsl:if>
        <xsl:if test="$displayRefFileFullpath = 'true'"><th>Path</th></xsl:if>
        <xsl:if test="$displayRefFileNotes = 'true'"><th>Notes</th></xsl:if>
      </tr>
      <xsl:for-each select="$entities/Reference-File-List/Reference-File | $attributes/Reference-File-List/Reference-File | $attributes/Att-Derivation/Att-Derivation-Expression-List/DExp/Reference-File-List/Reference-File">
        <tr>
          <xsl:if test="$displayRefFileParentItem = 'true'">
            <td><xsl:value-of select="../../Ent-Name | ../../Att-Name | ../../Att-Derivation-Expression" /></td>
          </xsl:if>
          <xsl:if test="$displayRefFileName = 'true'">
            <td><xsl:call-template name="fileName"><xsl:with-param name="path" select="Path" /></xsl:call-template></td>
          </xsl:if>
          <xsl:if test="$displayRefFileAlias = 'true'"><td><xsl:value-of select="Alias" /></td></xsl:if>
          <xsl:if test="$displayRefFileFullpath = 'true'"><td><xsl:value-of select="Path" /></td></xsl:if>
          <xsl:if test="$displayRefFileNotes = 'true'"><td><xsl:value-of select="Notes" /></td></xsl:if>
        </tr>
      </xsl:for-each>
    </table>
  </xsl:template>

  <!-- Outline number of an entity, 1 for the root, 1.2 for its second sub-entity. -->
  <xsl:template match="KM-Entity" mode="number">
    <xsl:number level="multiple" count="KM-Entity" format="1.1" />
  </xsl:template>

  <!-- A local reference UID is "L", the variable name and a 36-character GUID. -->
  <xsl:template match="Reference" mode="localName">
    <xsl:value-of select="substring(@UID, 2, string-length(@UID) - 37)" />
  </xsl:template>

  <xsl:template match="*" mode="refFiles">
    <xsl:for-each select="Reference-File-List/Reference-File">
      <xsl:value-of select="Path" /><br />
    </xsl:for-each>
  </xsl:template>

  <xsl:template match="*" mode="comments">
    <xsl:for-each select="Comment-List/Comment">
      <xsl:value-of select="Text" /><br />
    </xsl:for-each>
  </xsl:template>

  <xsl:template match="*" mode="locals">
    <xsl:for-each select="Att-Local-Reference-List/Reference">
      <xsl:apply-templates select="." mode="localName" /> = <xsl:value-of select="Ent-Attribute/Att-Value" /><br />
    </xsl:for-each>
  </xsl:template>

  <!-- The value listed for the current reference's UID in a "UID value," list. -->
  <xsl:template name="listValue">
    <xsl:param name="list" />
    <xsl:value-of select="substring-before(substring-after(concat(',', $list), concat(',', @UID)), ',')" />
  </xsl:template>

  <!-- The part of a path after its last backslash. -->
  <xsl:template name="fileName">
    <xsl:param name="path" />
    <xsl:choose>
      <xsl:when test="contains($path, '\')">
        <xsl:call-template name="fileName">
          <xsl:with-param name="path" select="substring-after($path, '\')" />
        </xsl:call-template>
      </xsl:when>
      <xsl:otherwise><xsl:value-of select="$path" /></xsl:otherwise>
    </xsl:choose>
  </xsl:template>

</xsl:stylesheet>
