' A caller of the three libraries: Lorbeto's log, settings and a dialog, LorreNex's shared
' instances, and ValreVan's zip and unzip. Give it a folder to zip.
Imports Lorbeto
Imports LorreNex

Module modExample

    Sub Main(ByVal Args() As String)
        Dim sFolder As String = If(Args.Length > 0, Args(0), Environment.CurrentDirectory)
        Dim sWork As String = IO.Path.Combine(IO.Path.GetTempPath(), "LibraryExample")
        clsShared.cFile.MkMissingDir(sWork)

        ' Lorbeto: a log file and a settings file of our own.
        Dim cLog As New clsLog
        cLog.OverrideLogFilename(IO.Path.Combine(sWork, "log.txt"))
        Dim cSettings As New clsSettings(cLog)
        Dim sIni As String = IO.Path.Combine(sWork, "example.ini")
        cSettings.LoadSettings(sIni)
        Dim iRuns As Integer = CInt(cSettings.sGet("Runs", 0)) + 1
        cSettings.sSet("Runs", iRuns)
        cSettings.SaveSettings(sIni)

        ' Lorbeto: a dialog.
        Dim f As New frmMsgBoxCustom(DialogResult.Yes, DialogResult.No, "Skip", "Zip it", "Run " & CStr(iRuns) & ": zip " & sFolder & "?", "Zip this folder?", "Library example")
        If f.ShowDialog() <> DialogResult.No Then Exit Sub

        ' ValreVan: zip the folder's files, then unpack them again.
        Dim sZip As String = IO.Path.Combine(sWork, "folder.zip")
        Dim z As New ValreVan.clsZip With {.RootDirectory = sFolder}
        If Not z.ZipFolder(sFolder, sZip) Then
            Console.WriteLine("Nothing zipped: see " & cLog.CurrentLogFilename)
        Else
            Dim u As New ValreVan.clsUnZip(sZip)
            u.UnPackAll(IO.Path.Combine(sWork, "unzipped"))
            Console.WriteLine(CStr(u.FileCount) & " files zipped to " & sZip & " and unpacked to " & IO.Path.Combine(sWork, "unzipped"))
        End If

        ' LorreNex: the shared log that ValreVan writes to.
        clsShared.cLog.OverrideLogFilename(IO.Path.Combine(sWork, "shared-log.txt"))
        clsShared.cLog.WriteActionsToLog()
        cLog.LogEvent("Example finished", False)
    End Sub

End Module
