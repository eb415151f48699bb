' Stand-in for the program author's absent library hs_lib, written from the program's callers.
' Tables are String(column, row); "can" in (0,0) of a one-row table marks a query without rows.
Namespace hs_lib

    ' Comparison codes of a condition array: only 0, 4, 5 and 7 are fixed by the program.
    Public Enum hs_cond_Comp
        equal = 0
        not_equal = 1
        greater = 2
        less = 3
        less_equal = 4
        greater_equal = 5
        bit_and = 6
        equal_ignoreCase = 7
    End Enum

    Public NotInheritable Class hs_var

        Public Enum typeSQL
            varchar = 0
            [boolean] = 7
        End Enum

        Private Sub New()
        End Sub

        ' Empty marker or no data at all.
        Private Shared Function isEmptyData(data As String(,)) As Boolean
            If IsNothing(data) OrElse data.Length = 0 Then Return True
            Return data(0, 0) = "can"
        End Function

        Private Shared Function colCount(data As String(,)) As Integer
            If IsNothing(data) Then Return 1
            Return data.GetLength(0)
        End Function

        ' Copies the given rows of data into a new table.
        Private Shared Function pickRows(data As String(,), rows As List(Of Integer)) As String(,)
            Dim rtn(colCount(data) - 1, rows.Count - 1) As String
            For r As Integer = 0 To rows.Count - 1
                For c As Integer = 0 To rtn.GetUpperBound(0)
                    rtn(c, r) = data(c, rows(r))
                Next
            Next
            Return rtn
        End Function

        ' One comparison: cell OP value.
        Private Shared Function compCell(cell As String, comp As Integer, value As String) As Boolean
            If IsNothing(cell) Then cell = ""
            If IsNothing(value) Then value = ""
            Select Case comp
                Case hs_cond_Comp.equal
                    Return String.Equals(cell, value, StringComparison.Ordinal)
                Case hs_cond_Comp.not_equal
                    Return Not String.Equals(cell, value, StringComparison.Ordinal)
                Case hs_cond_Comp.bit_and
                    Return (CLng(cell) And CLng(value)) <> 0
                Case hs_cond_Comp.equal_ignoreCase
                    Return String.Equals(cell, value, StringComparison.OrdinalIgnoreCase)
            End Select
            Dim order As Integer
            Dim dA, dB As Double
            Dim tA, tB As Date
            If Double.TryParse(cell, dA) AndAlso Double.TryParse(value, dB) Then
                order = dA.CompareTo(dB)
            ElseIf Date.TryParse(cell, tA) AndAlso Date.TryParse(value, tB) Then
                order = tA.CompareTo(tB)
            Else
                order = String.CompareOrdinal(cell, value)
            End If
            Select Case comp
                Case hs_cond_Comp.greater : Return order > 0
                Case hs_cond_Comp.less : Return order < 0
                Case hs_cond_Comp.less_equal : Return order <= 0
                Case hs_cond_Comp.greater_equal : Return order >= 0
            End Select
            Return False
        End Function

        ' cond(0,k) column, cond(1,k) comparison code, cond(2,k) value; every condition must hold.
        Private Shared Function isCondRow(data As String(,), r As Integer, cond As String(,)) As Boolean
            If IsNothing(cond) Then Return True
            For k As Integer = 0 To cond.GetUpperBound(1)
                If Not compCell(data(CInt(cond(0, k)), r), CInt(cond(1, k)), cond(2, k)) Then Return False
            Next
            Return True
        End Function

        Private Shared Function condRows(data As String(,), cond As String(,)) As List(Of Integer)
            Dim rows As New List(Of Integer)
            If isEmptyData(data) Then Return rows
            For r As Integer = 0 To data.GetUpperBound(1)
                If isCondRow(data, r, cond) Then rows.Add(r)
            Next
            Return rows
        End Function

        Public Shared Function getArrayRowsFull(data As String(,), cond As String(,)) As String(,)
            Return pickRows(data, condRows(data, cond))
        End Function

        ' Rows whose column colIndex holds one of values; Nothing when none.
        Public Shared Function getArrayRows(data As String(,), values As List(Of String), colIndex As Integer) As String(,)
            If IsNothing(data) Then Return Nothing
            Dim rows As New List(Of Integer)
            For r As Integer = 0 To data.GetUpperBound(1)
                If values.Contains(data(colIndex, r)) Then rows.Add(r)
            Next
            If rows.Count = 0 Then Return Nothing
            Return pickRows(data, rows)
        End Function

        Public Shared Function joinD2arrayToD2arrayRow(arrays As List(Of String(,))) As String(,)
            Dim cols As Integer = 1
            Dim rowsAll As Integer = 0
            For Each a As String(,) In arrays
                If IsNothing(a) OrElse a.Length = 0 Then Continue For
                cols = Math.Max(cols, a.GetLength(0))
                rowsAll += a.GetLength(1)
            Next
            Dim rtn(cols - 1, rowsAll - 1) As String
            Dim n As Integer = 0
            For Each a As String(,) In arrays
                If IsNothing(a) OrElse a.Length = 0 Then Continue For
                For r As Integer = 0 To a.GetUpperBound(1)
                    For c As Integer = 0 To a.GetUpperBound(0)
                        rtn(c, n) = a(c, r)
                    Next
                    n += 1
                Next
            Next
            Return rtn
        End Function

        Public Shared Function delD2ArrayFromIndex(data As String(,), rowIndexes As List(Of Integer)) As String(,)
            Dim rows As New List(Of Integer)
            If Not IsNothing(data) Then
                For r As Integer = 0 To data.GetUpperBound(1)
                    If Not rowIndexes.Contains(r) Then rows.Add(r)
                Next
            End If
            Return pickRows(data, rows)
        End Function

        ' Sets setValues (column, value) in every row of data that passes cond.
        Public Shared Sub editD2Array(data As String(,), cond As String(,), setValues As Dictionary(Of Integer, String))
            For Each r As Integer In condRows(data, cond)
                For Each kv As KeyValuePair(Of Integer, String) In setValues
                    data(kv.Key, r) = kv.Value
                Next
            Next
        End Sub

        Public Shared Function getArrayIndex(data As String(,), colIndex As Integer, value As String) As Integer
            If IsNothing(data) Then Return -1
            For r As Integer = 0 To data.GetUpperBound(1)
                If data(colIndex, r) = value Then Return r
            Next
            Return -1
        End Function

        Public Shared Function getArrayToString(data As String(,), colIndex As Integer, delim As String) As String
            Return String.Join(delim, arry2_arry1(data, colIndex))
        End Function

        ' "can" when there is nothing to join (the text goes into an SQL "in ( )").
        Public Shared Function getStringFromArray(values As String(), delim As String) As String
            If IsNothing(values) OrElse values.Length = 0 Then Return "can"
            Return String.Join(delim, values)
        End Function

        Public Shared Function arry2_arry1(data As String(,), colIndex As Integer) As String()
            If IsNothing(data) Then Return New String() {}
            Dim rtn(data.GetUpperBound(1)) As String
            For r As Integer = 0 To data.GetUpperBound(1)
                rtn(r) = data(colIndex, r)
            Next
            Return rtn
        End Function

        Public Shared Function arry2_arry1_row(data As String(,), rowIndex As Integer) As String()
            Dim rtn(data.GetUpperBound(0)) As String
            For c As Integer = 0 To data.GetUpperBound(0)
                rtn(c) = data(c, rowIndex)
            Next
            Return rtn
        End Function

        ' One row, the elements as columns.
        Public Shared Function cnvD1ToD2Array(values As String()) As String(,)
            Dim rtn(values.Length - 1, 0) As String
            For c As Integer = 0 To values.Length - 1
                rtn(c, 0) = values(c)
            Next
            Return rtn
        End Function

        Public Shared Function cnvListToD2Array(rows As List(Of String())) As String(,)
            Dim cols As Integer = 1
            For Each row As String() In rows
                cols = Math.Max(cols, row.Length)
            Next
            Dim rtn(cols - 1, rows.Count - 1) As String
            For r As Integer = 0 To rows.Count - 1
                For c As Integer = 0 To rows(r).Length - 1
                    rtn(c, r) = rows(r)(c)
                Next
            Next
            Return rtn
        End Function

        ' Fields joined by delim, rows by CRLF.
        Public Shared Function cnvD2ArrayToString(data As String(,), delim As String) As String
            Dim lines As New List(Of String)
            For r As Integer = 0 To data.GetUpperBound(1)
                Dim fields(data.GetUpperBound(0)) As String
                For c As Integer = 0 To data.GetUpperBound(0)
                    fields(c) = If(data(c, r), "")
                Next
                lines.Add(String.Join(delim, fields))
            Next
            Return String.Join(vbCrLf, lines)
        End Function

        ' (0,k) key, (1,k) value. The meaning of flag is unknown; values stay as given.
        Public Shared Function cnvDicToD2(dic As Dictionary(Of String, String), flag As Boolean) As String(,)
            Dim rtn(1, dic.Count - 1) As String
            Dim k As Integer = 0
            For Each kv As KeyValuePair(Of String, String) In dic
                rtn(0, k) = kv.Key
                rtn(1, k) = kv.Value
                k += 1
            Next
            Return rtn
        End Function

        Public Shared Sub cnvDelimString(ByRef acc As String, add As String, delim As String)
            If acc = "" Then
                acc = add
            Else
                acc = acc & delim & add
            End If
        End Sub

    End Class

End Namespace
