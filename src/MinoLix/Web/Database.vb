Namespace MinoLix.Web

    ''' <summary>Runs parameterised SQL against the database named "Rebates" in web.config; the
    ''' values are passed as @p0, @p1, ... in order.</summary>
    Friend NotInheritable Class Database

        Public Shared Function Rows(ByVal sql As String, ByVal ParamArray values() As Object) As List(Of Object())
            Dim result As New List(Of Object())
            Using connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Rebates").ConnectionString)
                connection.Open()
                Using command As New NpgsqlCommand(sql, connection)
                    For i As Integer = 0 To values.Length - 1
                        command.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
                    Next
                    Using reader = command.ExecuteReader()
                        While reader.Read()
                            Dim row(reader.FieldCount - 1) As Object
                            reader.GetValues(row)
                            result.Add(row)
                        End While
                    End Using
                End Using
            End Using
            Return result
        End Function

        ''' <summary>The first column of the first row, or Nothing when there is no row.</summary>
        Public Shared Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
            Return Rows(sql, values).Select(Function(row) row(0)).FirstOrDefault()
        End Function

        ''' <summary>List items from the first column as Value and the second as Text.</summary>
        Public Shared Function Items(ByVal sql As String, ByVal ParamArray values() As Object) As List(Of GenericListItem)
            Return Rows(sql, values).Select(Function(row) New GenericListItem With {.Value = row(0).ToString(), .Text = row(1).ToString()}).ToList()
        End Function

    End Class

End Namespace
