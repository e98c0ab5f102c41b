''' <summary>
''' Typed list of dxfEquipmentBlock objects, kept in the order they were added and reached by index
''' or by name.
''' </summary>
Public Class dxfEquipmentBlockCollection
   Inherits System.Collections.CollectionBase

   Public test As String

   Public Sub Add(ByVal item As dxfEquipmentBlock)
       List.Add(item)
   End Sub
   ''' <summary>
   ''' Returns the first block whose pr_Name equals UID, or Nothing if none does.
   ''' </summary>
   Public Function Find(ByVal UID As String) As dxfEquipmentBlock
       For Each tempBlock As dxfEquipmentBlock In List
           If tempBlock.pr_Name = UID Then Return tempBlock
       Next
   End Function
   Default Public Property Item(ByVal index As Integer) As dxfEquipmentBlock
       Get
           Return CType(List(index), dxfEquipmentBlock)
       End Get
       Set(ByVal Value As dxfEquipmentBlock)
           List((index)) = Value
       End Set
   End Property
End Class
