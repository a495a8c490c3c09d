''' <summary>
''' Orders ListView rows by the text of one subitem column, through the IComparer interface. The
''' column index is set once at construction, and is 0 by default. DataType and Order can be changed
''' between sorts. DataType 1 compares the text as it stands, 2 compares it as numbers and 3
''' compares it as dates. Compare works out the ascending result first and then negates it unless
''' Order is Ascending.
''' </summary>
Friend Class ListViewItemComparer
    Implements IComparer

    ' The DataType values the callers name; sizes such as "1,234 KB" sort as numbers.
    Public Enum DataTypes
        [Date] = 3
        SizeString = 2
    End Enum

    Private m_Col As Integer
    Private m_Type As Integer
    Private m_Order As SortOrder

    Public Sub New()
        m_Col = 0
        m_Type = 1
        m_Order = SortOrder.Ascending
    End Sub

    Public Sub New(ByVal column As Integer)
        m_Col = column
        m_Type = 1
        m_Order = SortOrder.Ascending
    End Sub

    Public Property Order() As SortOrder
        Get
            Return m_Order
        End Get
        Set(ByVal value As SortOrder)
            m_Order = value
        End Set
    End Property

    Public Property DataType() As Integer
        Get
            Return m_Type
        End Get
        Set(ByVal value As Integer)
            m_Type = value
        End Set
    End Property

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim itemX As ListViewItem = CType(x, ListViewItem)
        Dim itemY As ListViewItem = CType(y, ListViewItem)
        Dim groupSeparator As String
        Dim result As Integer = -1

        Select Case m_Type
            Case 1
                'text
                result = String.Compare(itemX.SubItems(m_Col).Text, itemY.SubItems(m_Col).Text)

            Case 2
                'number: remove the group separators before comparing
                groupSeparator = System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator
                ' Val reads only up to the first character it cannot parse, so "1,234 KB" becomes
                ' "1234 KB" and then the number 1234.
                Dim textX As String = Replace(itemX.SubItems(m_Col).Text, groupSeparator, "", 1, -1, CompareMethod.Binary)
                Dim textY As String = Replace(itemY.SubItems(m_Col).Text, groupSeparator, "", 1, -1, CompareMethod.Binary)
                ' Val accepts only a period as the decimal point. In a culture that groups with
                ' "." and uses "," for decimals, "1.234,5" therefore becomes "1234,5" and then
                ' "1234.5".
                textX = Replace(textX, System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator, ".", 1, -1, CompareMethod.Binary)
                textY = Replace(textY, System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator, ".", 1, -1, CompareMethod.Binary)
                ' CompareTo gives -1, 0 or 1, so 1.2 and 1.0 are ordered correctly.
                result = Val(textX).CompareTo(Val(textY))

            Case 3
                'date: compare as text if not a valid date
                Try
                    ' If either text fails to parse, the exception sends both rows to the plain
                    ' text comparison in the Catch.
                    Dim dateX As System.DateTime = System.DateTime.Parse(CType(x, ListViewItem).SubItems(m_Col).Text)
                    Dim dateY As System.DateTime = System.DateTime.Parse(CType(y, ListViewItem).SubItems(m_Col).Text)
                    result = System.DateTime.Compare(dateX, dateY)
                Catch ex As System.Exception
                    result = String.Compare(CType(x, ListViewItem).SubItems(m_Col).Text, CType(y, ListViewItem).SubItems(m_Col).Text)
                End Try
        End Select

        If Order = SortOrder.Ascending Then
            Return result
        End If

        ' Any order other than Ascending, including None, reverses the result.
        Return -result

    End Function

End Class
