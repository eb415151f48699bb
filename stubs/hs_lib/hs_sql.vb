' Stand-in for the program author's absent library hs_lib, written from the program's callers
' (cl_autoftp, cl_rootData, f_addUseNum, f_authUp, f_autoFtpUserTouroku): SQL on PostgreSQL through
' Npgsql, in place of the SQL Server the program was written for. Tables come back in the [column, row]
' convention of hs_var. Given SQL (WHERE fragments, addNewRow's quoted literals) goes in verbatim; SQL
' built here around raw values binds them as parameters of unknown type, which the server coerces into
' the column's type (boolean, integer, timestamp or text).
Namespace hs_lib
    Public Class hs_sql

        ''' <summary>Doubles single quotes for a SQL literal; the caller adds the quotes.</summary>
        Public Shared Function getSqlString(ByVal s As String) As String
            If IsNothing(s) Then Return ""
            Return s.Replace("'", "''")
        End Function

        ''' <summary>
        ''' SELECT cols FROM table [WHERE where]. Cell (i, row) is the value of cols(i): NULL as "",
        ''' booleans as "True"/"False", timestamps in the current culture. No rows: the "can" marker.
        ''' </summary>
        Public Shared Function sql_dr_return(ByVal conn As String, ByVal table As String, ByVal cols As String(), ByVal where As String) As String(,)
            Dim rows As New List(Of String())
            Using cn As New Npgsql.NpgsqlConnection(conn)
                cn.Open()
                Using cmd As New Npgsql.NpgsqlCommand("SELECT " & String.Join(",", cols) & " FROM " & table & whereOf(where), cn)
                    Using dr = cmd.ExecuteReader()
                        While dr.Read()
                            Dim row(cols.Length - 1) As String
                            For i = 0 To cols.Length - 1
                                row(i) = If(dr.IsDBNull(i), "", dr.GetValue(i).ToString())
                            Next
                            rows.Add(row)
                        End While
                    End Using
                End Using
            End Using
            If rows.Count = 0 Then
                Dim can(cols.Length - 1, 0) As String
                can(0, 0) = "can"
                Return can
            End If
            Return hs_var.cnvListToD2Array(rows)
        End Function

        ''' <summary>As sql_dr_return; ht is refilled with the value of column keyColIndex -> row number.</summary>
        Public Shared Function sql_dr_return_with_ht(ByVal conn As String, ByVal table As String, ByVal cols As String(), ByVal keyColIndex As Integer, ByVal ht As Hashtable, ByVal where As String) As String(,)
            Dim data As String(,) = sql_dr_return(conn, table, cols, where)
            ht.Clear()
            If data(0, 0) <> "can" Then
                For r = 0 To data.GetUpperBound(1)
                    ht(data(keyColIndex, r)) = r
                Next
            End If
            Return data
        End Function

        ''' <summary>SELECT COUNT(*) FROM table [WHERE where].</summary>
        Public Shared Function sql_count(ByVal conn As String, ByVal table As String, ByVal where As String) As Integer
            Return CInt(exec(conn, "SELECT COUNT(*) FROM " & table & whereOf(where)))
        End Function

        ''' <summary>
        ''' data(0, k) is a column and data(1, k) a complete SQL literal from the caller, inserted
        ''' verbatim. Returns {new key of idCol}. Throws when the insert fails. n is accepted and not used.
        ''' </summary>
        Public Shared Function addNewRow(ByVal conn As String, ByVal table As String, ByVal idCol As String, ByVal data As String(,), Optional ByVal n As Integer = 1) As Integer()
            Dim names As New List(Of String)
            Dim values As New List(Of String)
            For k = 0 To data.GetUpperBound(1)
                If Not String.IsNullOrEmpty(data(0, k)) Then
                    names.Add(data(0, k))
                    values.Add(data(1, k))
                End If
            Next
            Return {CInt(exec(conn, "INSERT INTO " & table & " (" & String.Join(",", names) & ") VALUES (" & String.Join(",", values) & ") RETURNING " & idCol))}
        End Function

        ''' <summary>
        ''' data(0, k) is a column and data(1, k) its raw (unquoted) value. UPDATE table SET c = value, …
        ''' WHERE keyCol = keyVal, values and key as parameters. Throws when the update fails.
        ''' </summary>
        Public Shared Sub upDateRow(ByVal conn As String, ByVal table As String, ByVal keyCol As String, ByVal keyVal As String, ByVal data As String(,))
            Dim sets As New List(Of String)
            Dim values As New List(Of String)
            For k = 0 To data.GetUpperBound(1)
                sets.Add(data(0, k) & " = @p" & k)
                values.Add(data(1, k))
            Next
            values.Add(keyVal)
            exec(conn, "UPDATE " & table & " SET " & String.Join(", ", sets) & " WHERE " & keyCol & " = @p" & (values.Count - 1), values.ToArray())
        End Sub

        Friend Shared Function whereOf(ByVal where As String) As String
            Return If(String.IsNullOrEmpty(where), "", " WHERE " & where)
        End Function

        ''' <summary>
        ''' Runs sql on its own (pooled) connection with values bound as @p0, @p1, … of unknown type, so
        ''' the server coerces each into the type it is compared with or stored in; Nothing is NULL.
        ''' Returns the first value of the first row, Nothing when there is no row.
        ''' </summary>
        Friend Shared Function exec(ByVal conn As String, ByVal sql As String, ByVal ParamArray values As String()) As Object
            Using cn As New Npgsql.NpgsqlConnection(conn)
                cn.Open()
                Using cmd As New Npgsql.NpgsqlCommand(sql, cn)
                    For i = 0 To values.Length - 1
                        cmd.Parameters.Add(New Npgsql.NpgsqlParameter("p" & i, NpgsqlTypes.NpgsqlDbType.Unknown) With {.Value = If(IsNothing(values(i)), CObj(DBNull.Value), values(i))})
                    Next
                    Return cmd.ExecuteScalar()
                End Using
            End Using
        End Function
    End Class
End Namespace
