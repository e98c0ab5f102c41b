Imports ElbeVik
Imports ValueFormatLib
Imports ReportBuilder

' Jobs of the libraries ElbeVik, ValueFormatLib and ReportBuilder, then their rules.
Public Class LibraryTests

    Private Shared Function WriteModel() As String
        Dim kmm As String = Path.GetTempFileName
        File.WriteAllText(kmm, "<PKM UID='M1'><Property-List>" &
            "<Property><Name>A</Name><Value/></Property><Property><Name>B</Name><Value/></Property>" &
            "<Property><Name>C</Name><Value/></Property></Property-List>" &
            "<KM-Entity UID='E1'><Ent-Name>Root</Ent-Name><Sub-Entity-List/><Attribute-List/></KM-Entity></PKM>")
        Return kmm
    End Function

    <Fact>
    Public Sub LoadEditSaveReload()
        Dim kmm As String = WriteModel()
        Dim pkm As New PKM(kmm)
        Dim att As KMEntAttribute = pkm.RootEntity.AppendSubEntity("Pump", "E2").AppendAttribute("Flow", "A1")
        att.Value = "5"
        att.AppendComment("Check monthly")
        att.AppendReferenceFile().Path = "/docs/pump.pdf"
        pkm.Save()

        Dim back As New PKM(kmm)
        Dim att2 As KMEntAttribute = back.RootEntity.SubEntityList(1).AttributeList(1)
        Assert.Equal("Pump", back.RootEntity.SubEntityList(1).Name)
        Assert.Equal("5", att2.Value)
        Assert.Equal("Check monthly", att2.CommentList(1).Text)
        Assert.Equal("pump.pdf", att2.ReferenceFileList(1).FileName)
        Assert.Equal("Group1", back.currentGroup)
        File.Delete(kmm)
    End Sub

    <Fact>
    Public Sub FormatsValueAndReadsUnit()
        Dim fmt As String = "Table=Default;Cat=4;Culture=en-US;SciNotation=False;Precision=2;UOM=m"
        Assert.Equal("1,234.50 m", ValueFormatReader.FormatValue("1234.5", fmt, True))
        Assert.Equal("m", ValueFormatReader.ExtractUOM(fmt))
        ' A value the category cannot read comes back unchanged.
        Assert.Equal("n/a", ValueFormatReader.FormatValue("n/a", fmt, True))
        Assert.False(CBool(ValueFormatReader.HasUOM("Cat=7")))
    End Sub

    <Fact>
    Public Sub ProducesDraftReport()
        Dim pkm As New PKM("Model", "E1")
        Dim ent As KMEntity = pkm.RootEntity.AppendSubEntity("Pump", "E2")
        Dim att As KMEntAttribute = ent.AppendAttribute("Flow", "A1")
        att.Value = "5"
        ent.AppendComment("<span style=""color:red"">Serviced</span>")
        att.AppendReferenceFile("file:///docs/flow.pdf", Nothing, "Sheet")
        Dim draft As KMDraft = pkm.AppendDraft()
        draft.AppendItem(ent, DraftItemHeadingLevel.H1, 0)
        draft.AppendItem(att, DraftItemHeadingLevel.H2, 1)
        Dim report As String = Path.GetTempFileName
        Dim rb As New BuilderReport, font As New Drawing.Font("Arial", 10)

        rb.ProduceReport(draft, report, DraftOutputType.Doc, font, New Microsoft.Office.Interop.Word.Application)
        Dim html As String = Text.RegularExpressions.Regex.Replace(File.ReadAllText(report), ">\s+<", "><")
        Assert.Contains("<H1>Pump</H1><span style=""color:red;font-family:'" & font.Name & "';font-size:10pt;"">Serviced</span>" &
            "<H2>Flow : 5<a href=""#_edn1"" name=""_ednref1""><sup>[1]</sup></a></H2><hr />", html)
        Assert.Contains("<a href=""#_ednref1"" name=""_edn1""><sup>[1]</sup></a><span> Sheet</span><span>, </span><a href=""file:///docs/flow.pdf"">flow.pdf</a>", html)

        ' Without notes and files in the include setting, only the headings are written.
        draft.IncludeAction = DraftIncludeAction.None
        rb.ProduceReport(draft, report, DraftOutputType.Doc, font, New Microsoft.Office.Interop.Word.Application)
        Assert.Contains("<body><H1>Pump</H1><H2>Flow : 5</H2><hr /></body>", Text.RegularExpressions.Regex.Replace(File.ReadAllText(report), ">\s+<", "><"))
        File.Delete(report)
    End Sub

    ' A note that is a whole HTML page gives the report only its body's content.
    <Fact>
    Public Sub NoteThatIsAWholePageGivesItsBody()
        Dim pkm As New PKM("Model", "E1")
        Dim ent As KMEntity = pkm.RootEntity.AppendSubEntity("Pump", "E2")
        ent.AppendComment("<html><head><title>Memo</title></head><body><p>Serviced</p></body></html>")
        Dim draft As KMDraft = pkm.AppendDraft()
        draft.AppendItem(ent, DraftItemHeadingLevel.H1, 0)
        Dim report As String = Path.GetTempFileName
        Call New BuilderReport().ProduceReport(draft, report, DraftOutputType.Doc, New Drawing.Font("Arial", 10), New Microsoft.Office.Interop.Word.Application)
        Dim html As String = File.ReadAllText(report)
        File.Delete(report)
        Assert.Contains(">Serviced</p>", html)
        Assert.DoesNotContain("Memo", html)
    End Sub

    <Fact>
    Public Sub RootCannotBeDeletedButItemsCanThroughSystemDef()
        Dim pkm As New PKM("Model", "E1")
        Dim ent As KMEntity = pkm.RootEntity.AppendSubEntity("Pump", "E2")
        Assert.Throws(Of MoveRootException)(Sub() pkm.RootEntity.Delete())
        Assert.Null(pkm.RootEntity.MoveLeft())
        ' ItemEditor takes a new item out through KMSystemDef before placing it.
        Assert.Same(ent, CType(ent, KMSystemDef).Delete())
        Assert.Equal(0, pkm.RootEntity.SubEntityList.Length)
        Assert.Empty(pkm.RootEntity.pr_SourceNode.SelectNodes("Sub-Entity-List/KM-Entity"))
    End Sub

    <Fact>
    Public Sub RenamingAnAttributeRewritesRules()
        Dim pkm As New PKM("Model", "E1")
        Dim cost As KMEntAttribute = pkm.RootEntity.AppendAttribute("Cost", "A1")
        Dim sub1 As KMEntity = pkm.RootEntity.AppendSubEntity("Part", "E2")
        Dim total As KMEntAttribute = sub1.AppendAttribute("Total", "A2")
        total.Derivation.AppendExpression("{Cost}*2 + Cost", "D1")
        cost.Name = "Price"
        Assert.Equal("{Price}*2 + Cost", total.Derivation.ExpressionList(1).DExpression)
    End Sub

    <Fact>
    Public Sub RenamingAGroupLeavesAGroupEndingInItsName()
        Dim pkm As New PKM("Model", "E1")
        pkm.addGroup("Pumps", "")
        pkm.addGroup("Old Pumps", "")
        Dim ent As KMEntity = pkm.RootEntity.AppendSubEntity("Pump", "E2")
        ent.includeInGroup("Pumps")
        ent.includeInGroup("Old Pumps")
        pkm.renameGroup("Valves", "Pumps")
        Assert.True(ent.isInGroup("Valves"))
        Assert.True(ent.isInGroup("Old Pumps"))
    End Sub

    <Fact>
    Public Sub RemovedRuleStaysRemovedAfterReload()
        Dim kmm As String = WriteModel()
        Dim pkm As New PKM(kmm)
        Dim att As KMEntAttribute = pkm.RootEntity.AppendAttribute("Cost", "A1")
        att.Derivation.RemoveExpression(att.Derivation.AppendExpression("=1+1", "D1"))
        pkm.Save()
        Assert.Equal(0, New PKM(kmm).RootEntity.AttributeList(1).Derivation.ExpressionList.Length)
        File.Delete(kmm)
    End Sub

    <Fact>
    Public Sub UndoRebuildsModelFromSnapshot()
        Dim kmm As String = WriteModel()
        Dim pkm As New PKM(kmm)
        Dim snap As XmlDocument = CType(pkm.pr_SourceDOC.Clone, XmlDocument)
        pkm.RootEntity.AppendSubEntity("Later", "E9")
        pkm.pushUndoPointer()
        Dim undone As New PKM(kmm, Nothing, snap.DocumentElement, snap, "Modified", pkm.undoDocumentStack, pkm.undoSourceStack,
            pkm.undoSelectedNodeStack, pkm.undoIsGlobalTree, pkm.undoDxfPairsStack, pkm.undodxfEntityStack, pkm.undoDxfShapesStack,
            pkm.undoDxfBuffersStack, pkm.undoDxfBlocksStack, pkm.undoPointer, "M1")
        Assert.Equal(0, undone.RootEntity.SubEntityList.Length)
        Assert.Equal("M1", undone.UID)
        Assert.Equal(1, undone.undoPointer)
        undone.popUndoPointer()
        undone.popUndoPointer()
        Assert.Equal(PKM.UNDOSTACKLENGTH - 1, undone.undoPointer)
        File.Delete(kmm)
    End Sub

    <Fact>
    Public Sub InsertBeforeAForeignItemIsRefused()
        Dim pkm As New PKM("Model", "E1")
        Dim other As KMEntity = pkm.RootEntity.AppendSubEntity("Other", "E2")
        other.AppendReferenceFile("/a.txt")
        Dim foreign As KMReferenceFile = other.ReferenceFileList(1)
        Assert.Throws(Of IndexOutOfRangeException)(Sub() pkm.RootEntity.AppendReferenceFile("/b.txt", foreign))
        Assert.Equal(0, pkm.RootEntity.ReferenceFileList.Length)
    End Sub

End Class
