' Helpers for the tests: temporary folders, fixed-width records and reading what the program wrote.
Module TestData
    ' A new temporary folder, named with a trailing backslash as the program names its folders.
    Function NewFolder() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "importtest", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d & "\"
    End Function

    ' A record of n spaces with each text put at its 1-based column: Rec(10, 3, "ab") is "  ab      ".
    Function Rec(n As Integer, ParamArray columnsAndTexts() As Object) As String
        Dim r As String = Space(n)
        For k As Integer = 0 To columnsAndTexts.Length - 1 Step 2
            Mid(r, columnsAndTexts(k)) = columnsAndTexts(k + 1)
        Next
        Return r
    End Function

    ' Record number (from 1) of length n of a file, as text: "" past its end, shorter at its end.
    Function RecordOf(file As String, n As Integer, number As Integer) As String
        Dim all As String = IO.File.ReadAllText(file, Text.Encoding.GetEncoding(28591))
        Return If(all.Length > (number - 1) * n, all.Substring((number - 1) * n, Math.Min(n, all.Length - (number - 1) * n)), "")
    End Function
End Module

' Base of the test classes: a temporary folder of its own, and every message box or input box that
' the program opens closed at once, as Cancel, so that an error path fails a test instead of
' waiting for a click.
Public MustInherit Class ProgramTest
    Implements IDisposable
    Protected ReadOnly dir As String = NewFolder()
    Private ReadOnly closer As New Timer With {.Interval = 100}

    Protected Sub New()
        AddHandler closer.Tick, Sub()
                                    For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                        f.Close()
                                    Next
                                End Sub
        closer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Dispose()
    End Sub
End Class
