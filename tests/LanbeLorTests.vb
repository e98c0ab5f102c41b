Imports LanbeLor

' Jobs of the LanbeLor library (DXF / AP212 object model).
Public Class LanbeLorTests

    <Fact>
    Public Sub DrawingHandsOutHandlesAndAddsBlockRefs()
        Dim drawing As New dxfDrawing
        drawing.Tables("Header").Rows.Add("9", "$HANDLESEED")
        drawing.Tables("Header").Rows.Add("5", "1FF")
        Dim record As ArrayList = New dxfTablesBlockRecordEntry("A1", "EQ", "B1").pr_rowValues
        For i As Integer = 0 To record.Count - 2 Step 2
            drawing.Tables("Tables").Rows.Add(record(i), record(i + 1))
        Next
        Assert.True(drawing.insertBlkRefInTables("EQ", "B2"))
        Assert.Equal("B2", drawing.Tables("Tables").Rows(9)("GroupValue"))
        Assert.Equal("}", drawing.Tables("Tables").Rows(10)("GroupValue"))
        Assert.False(drawing.insertBlkRefInTables("NONE", "B3"))

        Dim connectors As New dxfConnectorsCollection
        connectors.Add(New dxfConnector With {.pr_Label = "J1"})
        Dim block As New dxfEquipmentBlock("EQ", "Unit", connectors, Nothing, "Equipment")
        Dim rows As ArrayList = New dxfBlockDefinition("A2", "A1", "EQ", block, drawing).pr_rowValues
        ' 4 outline lines, label, connector text, circle and line, then ENDBLK: handles 1FF to 207
        Assert.Equal("ENDBLK", rows(rows.Count - 11))
        Assert.Equal("207", rows(rows.Count - 9))
        Assert.Equal("208", drawing.getNextHandle)
        Assert.Equal(4.0, connectors(0).pr_ConnectionPoint.pr_x)
        Assert.Contains("<code>2</code><value>EQ</value>", New dxfInsertEntity("G1", "EQ", "B1", 0, 0, 0).pr_GroupData)
    End Sub

    <Fact>
    Public Sub ArmDocumentTakesElementsFromModel()
        Dim kmm As String = Path.GetTempFileName
        Dim armFile As String = Path.GetTempFileName
        File.WriteAllText(kmm, "<PKM UID='M1'><KM-Entity UID='E1'/></PKM>")
        File.WriteAllText(armFile, "<ap212:uos xmlns:ap212='urn:iso10303-28:schema/ap212'/>")
        Dim model As New sourceKMM(kmm)
        Dim arm As New destArm(armFile)
        Dim element As New apElement("ap212:Equipment")
        element.addAttribute("id", model.kmmUID, Nothing)
        Dim node As XmlElement = arm.rootNode.OwnerDocument.CreateElement(element.pr_Name, "urn:iso10303-28:schema/ap212")
        node.SetAttribute(element.pr_attList(0).pr_Name, element.pr_attList(0).pr_Value)
        arm.rootNode.AppendChild(node)
        Assert.Equal("M1", arm.findNodes("ap212:Equipment")(0).Attributes("id").Value)

        Dim component As New generalComponentData("C1")
        component.AddConnector("", "Plug", "P1", "right", 1, 2, 0)
        component.AddConnector("K2", "Plug", "P2", "Left", 0, 0, 0)
        component.ConnectConnector("K2", "X9")
        Assert.Equal(1, component.pr_right_connector_count)
        Assert.Contains("<connector_id>K2</connector_id><connector_type>Plug</connector_type><associated_connector_id>X9<", component.WriteComponentXMLforCDF)
        File.Delete(kmm)
        File.Delete(armFile)
    End Sub

    <Fact>
    Public Sub EntityLookupsAndVectorMaths()
        Dim entities As New kmmEntityCollection
        Dim power As New kmmEntity("1", "Connector A")
        power.addAttribute(Nothing, "SubType", "Power", """a""b", Nothing)
        Dim audio As New kmmEntity("2", "Connector B")
        audio.addAttribute(Nothing, "SUBTYPE", "Audio", Nothing, Nothing)
        entities.Add(power)
        entities.Add(audio)
        Assert.Same(audio, entities.FindSubType("audio"))
        Assert.Null(entities.FindSubType("video"))
        Assert.Equal("ab", power.pr_attrList.getAttributeDerivation("subtype"))

        Dim z As Vector_3D = New Vector_3D("x", 1, 0, 0).CrossProd(New Vector_3D("y", 0, 1, 0))
        Assert.Equal(1.0, z.pr_ZLen)
        Assert.Equal(0.8, New Vector_3D("v", New point_3D("p", 0, 0, 0), New point_3D("q", 3, 4, 0)).pr_Yratio, 9)
    End Sub

End Class
