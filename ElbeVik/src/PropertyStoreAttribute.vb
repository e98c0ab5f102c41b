''' <summary>
''' Marks a property or field as stored either as an XML attribute or as a child element; Element is
''' used unless StoreType is set.
''' </summary>
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)> _
Friend Class PropertyStoreAttribute
    Inherits System.Attribute
    Private _StoreType As PropertyStoreType = PropertyStoreType.Element
    Property StoreType() As PropertyStoreType
        Get
            Return _StoreType
        End Get
        Set(ByVal Value As PropertyStoreType)
            _StoreType = Value
        End Set
    End Property
End Class
