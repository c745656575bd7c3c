''' <summary>
''' A new empty folder under the system's temp folder for one test.
''' </summary>
Friend Module TestFolder
    Function NewFolder() As String
        Dim sFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "lorbeto-tests", Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function
End Module
