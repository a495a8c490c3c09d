' Describes one file property by its name, SP name, custom flag, data type text and mandatory
' flag; the constructor sets all five, but the fields stay public and writable afterwards.
Imports System


'''<summary>
''' A DocKIT File Properties class
'''</summary>
Public Class DocKITFileProperties

    Public PropertyName As String

    Public IsCustom As Boolean

    Public DataType As String

    Public IsMandatory As Boolean

    Public SPName As String

    Public Sub New(ByVal AStrPropertyName As String, ByVal AStrSpName As String, ByVal ABlnIsCustom As Boolean, _
        ByVal AStrDataType As String, ByVal ABlnIsMandatory As Boolean)

        PropertyName = AStrPropertyName
        SPName = AStrSpName
        IsCustom = ABlnIsCustom
        DataType = AStrDataType
        IsMandatory = ABlnIsMandatory

    End Sub

End Class
