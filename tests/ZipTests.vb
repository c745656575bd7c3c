Imports Xunit
Imports ValreVan

''' <summary>
''' LorreNex.clsShared and the ValreVan zip classes, on files each test makes.
''' </summary>
Public Class ZipTests

    ''' <summary>
    ''' Makes two small text files and a 3000-byte binary. The binary's bytes cycle through 0 to
    ''' 250, so byte 251 is 0 again, giving it varied content. c.txt sits in the "sub" folder so
    ''' that paths inside the zip are tested.
    ''' </summary>
    Private Function MakeFiles(ByVal sFolder As String) As String()
        IO.Directory.CreateDirectory(IO.Path.Combine(sFolder, "sub"))
        Dim Files() As String = {IO.Path.Combine(sFolder, "a.txt"), IO.Path.Combine(sFolder, "b.bin"), IO.Path.Combine(sFolder, "sub", "c.txt")}
        IO.File.WriteAllText(Files(0), "alpha text")
        IO.File.WriteAllBytes(Files(1), Enumerable.Range(0, 3000).Select(Function(i) CByte(i Mod 251)).ToArray)
        IO.File.WriteAllText(Files(2), "charlie")
        Return Files
    End Function

    <Fact>
    Public Sub SharedInstancesAreAllMadeAndStoredTextReadsBack()
        ' Every public shared field of clsShared must be set once the type is used; any null field
        ' fails the test.
        For Each f As Reflection.FieldInfo In GetType(LorreNex.clsShared).GetFields()
            Assert.NotNull(f.GetValue(Nothing))
        Next
        ' The ampersand, angle brackets and non-ASCII letters check the round trip, and the stored
        ' form must not show the plain name.
        Dim sStored As String = LorreNex.clsShared.cEncrypt.EncryptWithWrapW("Jo & Ann <Ünï>")
        Assert.DoesNotContain("Jo", sStored)
        Assert.Equal("Jo & Ann <Ünï>", LorreNex.clsShared.cDecrypt.DecryptWithUnwrapW(sStored))
        ' An arbitrary name and code must be refused.
        Assert.False(LorreNex.clsShared.cReg.PassedReg("YNOT", "Jo", "1234"))
    End Sub

    <Fact>
    Public Sub FilesZippedUnpackByteForByte()
        Dim sFolder As String = NewFolder()
        ' The name with a space and parentheses checks that such files are matched and packed like
        ' the others.
        Dim Files() As String = MakeFiles(sFolder).Concat({IO.Path.Combine(sFolder, "report (1).txt")}).ToArray
        IO.File.WriteAllText(Files(3), "second report")
        ' The "out" folder doesn't exist yet, so making the zip also has to create it.
        Dim sZip As String = IO.Path.Combine(NewFolder(), "out", "all.zip")
        Dim z As New clsZip
        z.Setup()
        z.RootDirectory = sFolder
        z.ZipFilename = sZip
        ' The two patterns, searched recursively, pick up all four files, including sub/c.txt. A
        ' return of 0 from MakeZipFile is what the asserts take as success.
        z.AddMatchingFiles(sFolder, "*.txt;*.bin", True)
        Assert.Equal(0, z.MakeZipFile())

        Dim u As New clsUnZip(sZip)
        Assert.Equal(4, u.FileCount)
        Dim sDest As String = NewFolder()
        u.UnPackAll(sDest)
        For Each sFile As String In Files
            ' Each file's path relative to sFolder is rebuilt under sDest, so the entries must
            ' keep their sub folders.
            Assert.Equal(IO.File.ReadAllBytes(sFile), IO.File.ReadAllBytes(sDest & sFile.Substring(sFolder.Length)))
        Next
        ' Listing the archive leaves it free to be written again.
        Assert.Equal(0, z.MakeZipFile())

        Dim sTopZip As String = IO.Path.Combine(NewFolder(), "top.zip")
        ' The count of 3 matches the three files directly in sFolder, without sub/c.txt.
        Assert.True(z.ZipFolder(sFolder, sTopZip))
        Assert.Equal(3, New clsList().ListFilesInZip(sTopZip).Count)
        ' A missing folder or an empty collection gives False rather than an exception.
        Assert.False(z.ZipFolder(IO.Path.Combine(sFolder, "missing"), sTopZip))
        Assert.False(z.ZipFiles(New Collection, sTopZip))
    End Sub

    <Fact>
    Public Sub OneFileZipsAndOthersAreAdded()
        Dim sFolder As String = NewFolder()
        Dim Files() As String = MakeFiles(sFolder)
        Dim sZip As String = IO.Path.Combine(sFolder, "one.zip")
        Dim z As New clsZip
        ' The first call makes the zip and the second adds to it. The second entry keeps its
        ' folder as "sub/c.txt", with a forward slash.
        Assert.True(z.AddFileToZip(sZip, Files(0)))
        Assert.True(z.AddFileToZip(sZip, Files(2)))
        Dim colNames As Collection = New clsList().ListFilesInZip(sZip)
        Assert.Equal(2, colNames.Count)
        Assert.Equal("sub/c.txt", colNames(2))
        Dim u As New clsUnZip(sZip)
        Dim sDest As String = NewFolder()
        ' Neither "c.txt" nor "SUB/C.TXT" writes sub/c.txt; only the exact entry name does. a.txt
        ' is never asked for, so it stays packed.
        u.UnPack("c.txt", sDest)
        u.UnPack("SUB/C.TXT", sDest)
        Assert.False(IO.File.Exists(IO.Path.Combine(sDest, "sub", "c.txt")))
        u.UnPack("sub/c.txt", sDest)
        Assert.Equal("charlie", IO.File.ReadAllText(IO.Path.Combine(sDest, "sub", "c.txt")))
        Assert.False(IO.File.Exists(IO.Path.Combine(sDest, "a.txt")))
    End Sub

    <Fact>
    Public Sub EntryReadsToStringByItsName()
        Dim sFolder As String = NewFolder()
        Dim Files() As String = MakeFiles(sFolder)
        Dim sZip As String = IO.Path.Combine(NewFolder(), "s.zip")
        Dim z As New clsZip With {.RootDirectory = sFolder}
        Dim sWide As String = IO.Path.Combine(sFolder, "wide.txt")
        IO.File.WriteAllText(sWide, New String("é"c, 2000) & "end")
        Dim colFiles As New Collection From {Files(0), Files(2), sWide}
        Assert.True(z.ZipFiles(colFiles, sZip))
        ' Asking for "C.TXT" still returns c.txt's text, and a name with no entry gives "".
        Assert.Equal("charlie", New clsUnzipToString().UnzipToString(sZip, "C.TXT"))
        Assert.Equal("", New clsUnzipToString().UnzipToString(sZip, "none.txt"))

        Dim s As New clsStream
        Assert.True(s.OpenZipForRead(sZip))
        ' Each NextEntry call moves on and returns that entry. a.txt comes first because it was
        ' first in the collection.
        Assert.Equal("a.txt", s.NextEntry.Name)
        Dim sText As String = ""
        Assert.True(s.ReadNextEntryToString(sText, False))
        Assert.Equal("alpha text", sText)
        ' This skips c.txt, so the next call lands on wide.txt.
        s.NextEntry()
        Assert.Equal("wide.txt", s.NextEntry.Name)
        Assert.True(s.ReadNextEntryToString(sText, True))
        Assert.Equal(New String("é"c, 2000) & "end", sText)
        s.CloseZip()
        ' After CloseZip, NextEntry gives Nothing instead of throwing.
        Assert.Null(s.NextEntry)
    End Sub

    <Fact>
    Public Sub EntryIsDeletedAndAMissingOneChangesNothing()
        Dim sFolder As String = NewFolder()
        Dim Files() As String = MakeFiles(sFolder)
        Dim sZip As String = IO.Path.Combine(NewFolder(), "d.zip")
        Dim z As New clsZip With {.RootDirectory = sFolder}
        z.ZipFiles(New Collection From {Files(0), Files(1)}, sZip)
        Dim d As New clsDelete
        ' Deleting a name not in the archive throws SharpZipLib's ZipException, and the archive
        ' keeps both entries.
        Assert.Throws(Of ICSharpCode.SharpZipLib.Zip.ZipException)(Sub() d.DeleteFromZip(sZip, "nothere.txt"))
        Assert.Equal(2, New clsList().ListFilesInZip(sZip).Count)
        d.DeleteFromZip(sZip, "a.txt")
        Dim colNames As Collection = New clsList().ListFilesInZip(sZip)
        Assert.Equal(1, colNames.Count)
        Assert.Equal("b.bin", colNames(1))
    End Sub

    <Fact>
    Public Sub ZipIsMadeThenAFileInItUpdated()
        Dim sFolder As String = NewFolder()
        Dim Files() As String = MakeFiles(sFolder)
        Dim sZip As String = IO.Path.Combine(NewFolder(), "u.zip")
        Dim up As New clsUpdate
        ' An empty list gives False. The archive doesn't have to exist first: the next call
        ' creates it from names relative to sFolder.
        Assert.False(up.AddOrUpdateMultipleFiles(sZip, sFolder, New Collection))
        Assert.True(up.AddOrUpdateMultipleFiles(sZip, sFolder, New Collection From {"a.txt", IO.Path.Combine("sub", "c.txt")}))
        IO.File.WriteAllText(Files(0), "changed")
        Assert.True(up.OpenZip(sZip))
        ' AddOrUpdateFile works between OpenZip and CloseZip. Replacing a.txt keeps the entry
        ' count at 2.
        Assert.True(up.AddOrUpdateFile(Files(0)))
        up.CloseZip()
        Assert.Equal(2, New clsList().ListFilesInZip(sZip).Count)
        Assert.Equal("changed", New clsUnzipToString().UnzipToString(sZip, "a.txt"))
        ' The same object then makes another archive that isn't there yet.
        Dim sNewZip As String = IO.Path.Combine(NewFolder(), "u2.zip")
        Assert.True(up.AddOrUpdateMultipleFiles(sNewZip, sFolder, New Collection From {"a.txt"}))
        Assert.Equal(1, New clsList().ListFilesInZip(sNewZip).Count)
    End Sub

    <Fact>
    Public Sub BackupZipsTheListedFilesOnly()
        Dim sFolder As String = NewFolder()
        Dim Files() As String = MakeFiles(sFolder)
        Dim b As New clsBackup
        Dim sZip As String = IO.Path.Combine(sFolder, "Autobackups", "Mon.zip")
        ' An empty list gives False and writes no zip. The Autobackups folder doesn't exist before
        ' the second call, which still succeeds.
        Assert.False(b.BackupToZip(New Collection, sZip))
        Assert.False(IO.File.Exists(sZip))
        Assert.True(b.BackupToZip(New Collection From {Files(0), Files(1)}, sZip))
        ' LatestBackupFile is the path of the backup just made.
        Assert.Equal(sZip, b.LatestBackupFile)
        Assert.Equal(2, New clsUnZip(sZip).FileCount)
    End Sub

End Class
