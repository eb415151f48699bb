' Stand-in for the program author's absent library hs_lib, written from the program's callers
' (cl_autoftp, cl_con, cl_ope, f_addUseNum, f_authUp, f_login, f_main, f_sche*, f_serverManag): the
' SQL of hs_sql on a connection string kept by the instance. Each call opens its own pooled
' connection, so the constructor never touches the database and cannot fail when it is unreachable.
Namespace hs_lib
    Public Class hs_sql_ins_var
        Implements IDisposable

        Private _conn As String

        Public Sub New(ByVal connStr As String)
            _conn = connStr
        End Sub

        Public Function sql_dr_return(ByVal table As String, ByVal cols As String(), ByVal where As String) As String(,)
            Return hs_sql.sql_dr_return(_conn, table, cols, where)
        End Function

        ''' <summary>SELECT valueCol FROM table WHERE keyCol = keyVal (key as parameter): the first row's value, Nothing when there is no row.</summary>
        Public Function sql_return(ByVal keyCol As String, ByVal keyVal As String, ByVal table As String, ByVal valueCol As String) As String
            Dim v As Object = hs_sql.exec(_conn, "SELECT " & valueCol & " FROM " & table & " WHERE " & keyCol & " = @p0", keyVal)
            If IsNothing(v) Then Return Nothing
            Return If(IsDBNull(v), "", v.ToString())
        End Function

        Public Function sql_count_int(ByVal table As String, ByVal where As String) As Integer
            Return hs_sql.sql_count(_conn, table, where)
        End Function

        Public Function addNewRow(ByVal table As String, ByVal idCol As String, ByVal data As String(,), Optional ByVal n As Integer = 1) As Integer()
            Return hs_sql.addNewRow(_conn, table, idCol, data, n)
        End Function

        Public Sub upDateRow(ByVal table As String, ByVal keyCol As String, ByVal keyVal As String, ByVal data As String(,))
            hs_sql.upDateRow(_conn, table, keyCol, keyVal, data)
        End Sub

        ''' <summary>Logical delete: UPDATE table SET flagCol = true WHERE keyCol IN (keys), keys as parameters.</summary>
        Public Sub delRowByFlag(ByVal table As String, ByVal keyCol As String, ByVal keys As String(), ByVal flagCol As String)
            Dim names As New List(Of String)
            For i = 0 To keys.Length - 1
                names.Add("@p" & i)
            Next
            hs_sql.exec(_conn, "UPDATE " & table & " SET " & flagCol & " = true WHERE " & keyCol & " IN (" & String.Join(",", names) & ")", keys)
        End Sub

        ''' <summary>Nothing stays open between calls, so there is nothing to release.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
