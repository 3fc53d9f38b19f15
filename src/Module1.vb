''' <summary>
''' Appends the whole text of the first command-line file to the end of the second, printing True
''' when both files exist and the append succeeds, otherwise False.
''' </summary>
Module Module1
    Sub Main(args As String())
        ' With fewer than two arguments, indexing args throws before text_combine runs.
        Console.WriteLine(text_combine(args(0), args(1)))
    End Sub

    Function text_combine(path_to_read_file As String, path_to_append_file As String) As Boolean
        ' If either file is missing, control skips to the final Return False.
        If IO.File.Exists(path_to_read_file) And IO.File.Exists(path_to_append_file) Then
            Try
                IO.File.AppendAllText(path_to_append_file, IO.File.ReadAllText(path_to_read_file))
                Return True
            Catch ex As Exception
                ' Any read or write exception becomes a False result rather than ending the
                ' program.
                Return False
            End Try
        End If
        Return False
    End Function
End Module
