' Temporary folders for the tests, named with backslashes as the program names its folders.
Module TestData
    Function NewFolder() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "importtest", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d & "\"
    End Function
End Module
