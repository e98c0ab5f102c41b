' Example caller of LanbeLor: reads a .kmm model with sourceKMM, lays its equipment out as a
' DXF block in a dxfDrawing and builds an AP212 ARM document with destArm and apElement.
' Usage: LanbeLorExample.exe [model.kmm] [arm-template.xml]
Module Program

    Const AP212_NS As String = "urn:iso10303-28:schema/ap212"

    Function Main(ByVal args() As String) As Integer
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Dim modelPath As String = If(args.Length > 0, args(0), Path.Combine(here, "radio.kmm"))
        Dim armPath As String = If(args.Length > 1, args(1), Path.Combine(here, "arm-template.xml"))

        ' --- the model ---
        Dim model As New sourceKMM(modelPath)
        Console.WriteLine("Model " & model.kmmUID & " from " & Path.GetFileName(modelPath))
        Dim entities As New kmmEntityCollection
        For Each node As XmlElement In model.kmmRoot.SelectNodes("KM-Entity")
            ReadEntity(node, entities)
        Next
        Dim equipment As kmmEntity = entities(0)
        For Each ent As kmmEntity In entities
            Console.WriteLine("  entity " & ent.pr_UID & " '" & ent.pr_EntName & "' (" & ent.pr_attrList.Count & " attributes)")
        Next
        Console.WriteLine("  FindSubType(""audio"") = " & entities.FindSubType("audio").pr_EntName)
        Console.WriteLine("  Mass = " & equipment.pr_attrList.getAttributeValue("mass") & _
                          ", derivation " & equipment.pr_attrList.getAttributeDerivation("Mass"))

        ' --- connectors and the equipment block ---
        Dim connectors As New dxfConnectorsCollection
        For Each ent As kmmEntity In entities
            If ent.pr_EntName.IndexOf("Connector") > -1 Then
                Dim con As New dxfConnector
                con.pr_UID = ent.pr_UID
                con.pr_Name = ent.pr_EntName
                con.pr_Label = ent.pr_attrList.getAttributeValue("Label")
                con.pr_RelativePlacement = ent.pr_attrList.getAttributeValue("Placement")
                If ent.pr_attrList.foundAttribute("ConnectedTo") Then
                    con.pr_Connected_to = ent.pr_attrList.getAttributeValue("ConnectedTo")
                End If
                connectors.Add(con)
            End If
        Next
        Dim space As New dxfSpaceManager(0, 0)
        Dim block As New dxfEquipmentBlock(equipment.pr_UID, equipment.pr_EntName, connectors, space.pr_nextInsertionCoordinates, "Equipment")
        space.adjustRowYvalue(block.pr_height)
        Console.WriteLine("Block " & block.pr_Name & ": " & block.pr_width & " x " & block.pr_height & _
                          ", next row starts at y = " & space.pr_nextRowY)

        ' --- the drawing ---
        Dim drawing As New dxfDrawing
        AddRows(drawing.Tables("Header"), New ArrayList(New String() {"9", "$HANDLESEED", "5", "1F0"}))
        Dim recordHandle As String = TakeHandle(drawing)
        Dim blockHandle As String = TakeHandle(drawing)
        Dim insertHandle As String = TakeHandle(drawing)
        AddRows(drawing.Tables("Tables"), New dxfTablesBlockRecordEntry(recordHandle, block.pr_Name, insertHandle).pr_rowValues)
        AddRows(drawing.Tables("Blocks"), New dxfBlockDefinition(blockHandle, recordHandle, block.pr_Name, block, drawing).pr_rowValues)

        Dim insert As New dxfInsertEntity(equipment.pr_UID, block.pr_Name, insertHandle, block.pr_InsertionPoint.pr_x, block.pr_InsertionPoint.pr_y, 0)
        Dim groupData As New XmlDocument
        groupData.LoadXml(insert.pr_GroupData)
        Dim insertRows As New ArrayList
        For Each pair As XmlNode In groupData.DocumentElement.ChildNodes
            insertRows.Add(pair.InnerText)
        Next
        AddRows(drawing.Tables(insert.pr_TableOwnerName), insertRows)

        ' a lead line and a text for every connector that the model connects to something
        For Each con As dxfConnector In connectors
            If con.pr_Connected_to <> "" Then
                Dim side As Double = If(con.pr_RelativePlacement.ToUpper = "RIGHT", 1.5, -1.5)
                Dim endPoint As New CartesianPoint(con.pr_ConnectionPoint.pr_x + side, con.pr_ConnectionPoint.pr_y)
                AddRows(drawing.Tables("Entities"), New dxfLine(TakeHandle(drawing), "1F", con.pr_ConnectionPoint, endPoint).pr_rowValues)
                AddRows(drawing.Tables("Entities"), New dxfText(TakeHandle(drawing), "1F", endPoint, con.pr_Connected_to).pr_rowValues)
            End If
        Next
        Dim titlePoint As New CartesianPoint(block.pr_InsertionPoint.pr_x, block.pr_InsertionPoint.pr_y + 1)
        AddRows(drawing.Tables("Entities"), New dxfMText(TakeHandle(drawing), "1F", titlePoint, "Model " & model.kmmUID).pr_rowValues)

        Console.WriteLine()
        Console.WriteLine("DXF rows held by " & drawing.DataSetName & " (next handle " & drawing.getNextHandle & "):")
        For Each table As DataTable In drawing.Tables
            If table.Rows.Count > 0 AndAlso table.Columns.Contains("GroupCode") Then
                Console.WriteLine("[" & table.TableName & "] " & table.Rows.Count & " rows")
                For Each row As DataRow In table.Rows
                    Console.WriteLine(row("GroupCode").ToString.PadLeft(5) & "  " & row("GroupValue"))
                Next
            End If
        Next

        ' --- the AP212 ARM document ---
        Dim arm As New destArm(armPath)
        Dim refs As New refCollection
        Dim eqElement As New apElement("Equipment")
        eqElement.addAttribute("id", equipment.pr_UID, Nothing)
        eqElement.addElement("Name")
        eqElement.pr_elementList(0).pr_value = equipment.pr_EntName
        eqElement.addElement("ComponentType")
        eqElement.pr_elementList(1).pr_value = equipment.pr_attrList.getAttributeValue("ComponentType")
        refs.Add(New apReference(equipment.pr_EntName, equipment.pr_UID, "Equipment"))
        For Each con As dxfConnector In connectors
            Dim conElement As New apElement("Connector")
            conElement.addAttribute("id", con.pr_UID, Nothing)
            conElement.addAttribute("label", con.pr_Label, Nothing)
            conElement.addAttribute("placement", con.pr_RelativePlacement, Nothing)
            If con.pr_Connected_to <> "" Then
                conElement.addElement("ConnectedTo")
                conElement.pr_elementList(0).pr_value = con.pr_Connected_to
            End If
            eqElement.addElementWithGUID(conElement)
            refs.Add(New apReference(con.pr_Label, con.pr_UID, "Connector"))
        Next
        arm.rootNode.AppendChild(ToXml(eqElement, arm.rootNode.OwnerDocument))
        For Each ref As apReference In refs
            ref.pr_Created = arm.findNodes("ap212:" & ref.pr_refType).Count > 0
        Next
        arm.insertNodeBefore(arm.rootNode.OwnerDocument.CreateComment(" ARM of model " & model.kmmUID & " "), arm.rootNode)

        Console.WriteLine()
        Console.WriteLine("AP212 ARM document (" & arm.findNodes("ap212:Connector").Count & " connectors):")
        arm.rootNode.OwnerDocument.Save(Console.Out)
        Console.WriteLine()
        Dim j3 As apReference = refs(refs.findReferenceGUID("CON-003"))
        Console.WriteLine("reference " & j3.pr_Name & " (" & j3.pr_refType & ") created: " & j3.pr_Created)

        Dim component As New generalComponentData(equipment.pr_UID, equipment.pr_attrList.getAttributeValue("ComponentType"), block)
        Console.WriteLine("Component data: " & component.WriteComponentXMLforCDF)
        Return 0
    End Function

    ' Adds a KM-Entity and its sub-entities, with the Ent-Attribute children as attributes.
    Sub ReadEntity(ByVal node As XmlElement, ByVal entities As kmmEntityCollection)
        Dim ent As New kmmEntity(node.GetAttribute("UID"), node.SelectSingleNode("Ent-Name").InnerText)
        For Each att As XmlElement In node.SelectNodes("Attribute-List/Ent-Attribute")
            ent.addAttribute(att.GetAttribute("UID"), att.SelectSingleNode("Att-Name").InnerText, _
                             att.SelectSingleNode("Att-Value").InnerText, _
                             att.SelectSingleNode("Att-Derivation").InnerText, _
                             att.SelectSingleNode("Att-Description").InnerText)
        Next
        entities.Add(ent)
        For Each subNode As XmlElement In node.SelectNodes("Sub-Entity-List/KM-Entity")
            ReadEntity(subNode, entities)
        Next
    End Sub

    ' Every two entries of rowValues (code, value) become one row of the section table.
    Sub AddRows(ByVal table As DataTable, ByVal rowValues As ArrayList)
        For i As Integer = 0 To rowValues.Count - 2 Step 2
            table.Rows.Add(rowValues(i), rowValues(i + 1))
        Next
    End Sub

    Function TakeHandle(ByVal drawing As dxfDrawing) As String
        TakeHandle = drawing.getNextHandle
        drawing.incrementNextHandle()
    End Function

    Function ToXml(ByVal element As apElement, ByVal doc As XmlDocument) As XmlElement
        Dim node As XmlElement = doc.CreateElement("ap212", element.pr_Name, AP212_NS)
        For Each att As LanbeLor.Attribute In element.pr_attList
            node.SetAttribute(att.pr_Name, att.pr_Value)
        Next
        If element.pr_value <> "" Then node.InnerText = element.pr_value
        For Each child As apElement In element.pr_elementList
            node.AppendChild(ToXml(child, doc))
        Next
        Return node
    End Function

End Module
