Imports AxMeltaTo
Imports MeltaTo

' The spell editor's interop parts: the editor's COM events reach a program's handlers
' through AxMeltaTo's event multicaster. There is no COM here, so the test makes the call the
' editor would make.
Public Class MeltaToTests

    <Fact>
    Public Sub SpellingErrorReachesFormAndReturnsItsChoice()
        Dim editor As New AxSpellEditor()
        Dim seen As String = Nothing
        AddHandler editor.SpellingError, Sub(s, e)
                                             seen = e.badWord & "@" & e.offsetOfWord
                                             e.badWord = "The"
                                             e.whatToDo = eWhatToDo.seAddToCustom
                                         End Sub
        Dim word As String = "Teh"
        Dim choice As eWhatToDo = eWhatToDo.seIgnoreWord
        Call New AxSpellEditorEventMulticaster(editor).SpellingError(word, "The;Ten", 4, choice)
        Assert.Equal("Teh@4", seen)
        Assert.Equal("The", word)
        Assert.Equal(eWhatToDo.seAddToCustom, choice)
    End Sub

End Class
