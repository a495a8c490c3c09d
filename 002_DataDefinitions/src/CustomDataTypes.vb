''' <summary>
''' Groups six Collection fields describing data fields into one Metadata structure; each stays
''' Nothing until a caller assigns a Collection.
''' </summary>
Public Class CustomDataTypes
#Region " Metadata Structure "
    Public Shadows Structure Metadata
        Dim FieldKeys As Collection
        Dim FieldNames As Collection
        Dim AccessField As Collection
        Dim DataTypes As Collection
        Dim Mandatory As Collection
        Dim OptValues As Collection
    End Structure
#End Region

End Class
