Public Class SelectTemplateCategories

    ''' <summary>
    ''' Offers the categories the template lacks, each with a check box. Returns the checked ones
    ''' on OK, Nothing on Cancel, and an empty array (without showing the dialog) when the template
    ''' already has every category.
    ''' </summary>
    Public Function GetAvailableCategories(ByVal Template As FormatTable) As FormatCategoryType()
        Dim present As New List(Of FormatCategoryType)
        For Each cat As FormatCategory In Template.Categories
            present.Add(cat.CategoryType)
        Next
        CategoriesCheckedListBox.Items.Clear()
        For c As FormatCategoryType = FormatCategoryType.Angle To FormatCategoryType.MAX
            If Not present.Contains(c) Then CategoriesCheckedListBox.Items.Add(c)
        Next
        If CategoriesCheckedListBox.Items.Count = 0 Then Return New FormatCategoryType() {}

        If Me.ShowDialog <> DialogResult.OK Then Return Nothing
        Dim retList As New List(Of FormatCategoryType)
        For Each c As FormatCategoryType In CategoriesCheckedListBox.CheckedItems
            retList.Add(c)
        Next
        Return retList.ToArray
    End Function

End Class
