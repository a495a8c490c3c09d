' Stands in for ADODB.Command, Parameters and Parameter (ADO 2.x): a query with ? marks and its values,
' opened by Recordset.Open.
Imports System.Runtime.InteropServices

Namespace ADODB

    ''' <summary>
    ''' This stub has no Execute method and its Parameters cannot be indexed, unlike ADO's Command,
    ''' which runs CommandText itself.
    ''' </summary>
    <ComVisible(True), ProgId("ADODB.Command")>
    Public Class Command

        Public Property ActiveConnection As Object
        Public Property CommandText As String = ""
        Public ReadOnly Property Parameters As New Parameters

        Public Function CreateParameter(Optional ByVal Name As String = "", Optional ByVal Type As Integer = 0, Optional ByVal Direction As Integer = ParameterDirectionEnum.adParamInput, Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
            Return New Parameter With {.Name = Name, .Type = Type, .Direction = Direction, .Size = Size, .Value = Value}
        End Function

    End Class

    Public Class Parameters

        Friend ReadOnly Items As New List(Of Parameter)

        Public Sub Append(ByVal AObject As Object)
            Items.Add(CType(AObject, Parameter))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

    End Class

    Public Class Parameter
        Public Property Name As String
        Public Property Type As Integer
        Public Property Direction As Integer
        Public Property Size As Integer
        Public Property Value As Object
    End Class

End Namespace
