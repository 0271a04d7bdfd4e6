Imports QualeNia
Imports QualeNia.Ixdato.DatabaseDesigner.Core

''' <summary>Export > Create Standalone Viewer: the exporter packs the built StandAlone runtime and the
''' saved project behind the 7zip stand-in's head and the install config.</summary>
Public Class StandaloneViewerTests

    ''' <summary>
    ''' Returns everything 7zz wrote to standard output. The stream is read to its end before
    ''' WaitForExit, so a full output pipe can never leave the child process waiting.
    ''' </summary>
    Private Shared Function Run7zz(args As String) As String
        Dim psi As New ProcessStartInfo("7zz", args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(psi)
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    <Fact>
    Public Sub CreateStandaloneViewer_WritesStubConfigAndArchiveOfViewerAndProject()
        ' The folders the designer's build places beside QualeNia.exe, named as the menu handler does.
        Dim bin = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "002_QualeNia", "src", "bin", "Debug"))
        ' A GUID names the folder, so every run gets its own project file and output and never
        ' picks up files left by another run.
        Dim temp = Path.Combine(Path.GetTempPath(), "qn_test_sfx_" & Guid.NewGuid().ToString("N"))
        Dim projectFile = Path.Combine(temp, "shop.viktrdb")
        Directory.CreateDirectory(temp)
        DbProjectIO.SaveProject(New DbProject With {.Name = "shop"}, projectFile)
        Dim exe = Path.Combine(temp, "out", "shop.exe")

        Assert.True(StandaloneViewerExporter.CreateStandaloneViewer(projectFile, bin & "\StandAlone", bin & "\7zip", exe, "TalbeFen.exe"))

        Dim bytes = File.ReadAllBytes(exe)
        Dim stub = File.ReadAllBytes(Path.Combine(bin, "7zip", "7zSD_ixdato.sfx"))
        Assert.Equal(stub, bytes.Take(stub.Length))
        ' Code page 28591 (ISO-8859-1) turns each byte into exactly one character, so character
        ' offsets found in this text are also byte offsets into the file.
        Dim text = System.Text.Encoding.GetEncoding(28591).GetString(bytes)
        ' The install config ends right after this marker, and everything from configEnd onward
        ' must be the archive.
        Dim configEnd = text.IndexOf(";!@InstallEnd@!") + ";!@InstallEnd@!".Length
        Assert.StartsWith(";!@Install@!UTF-8!", text.Substring(stub.Length))
        Assert.Contains("RunProgram=""TalbeFen.exe""", text.Substring(stub.Length, configEnd - stub.Length))
        ' The six bytes after the config must be the 7z signature. This shows the archive is
        ' appended straight after the end marker with nothing between them.
        Assert.Equal("7z" & ChrW(&HBC) & ChrW(&HAF) & ChrW(&H27) & ChrW(&H1C), text.Substring(configEnd, 6))

        Dim archive = Path.Combine(temp, "package.7z")
        File.WriteAllBytes(archive, bytes.Skip(configEnd).ToArray())
        Dim listing = Run7zz("l -ba """ & archive & """")
        Assert.Contains("TalbeFen.exe", listing)
        Assert.Contains("x64/libSkiaSharp.so", listing)
        ' "e -so" extracts the named entry to standard output. The project is stored as
        ' project.viktrdb even though the saved file is shop.viktrdb.
        Assert.Equal(File.ReadAllText(projectFile), Run7zz("e -so """ & archive & """ project.viktrdb"))

        ' When the 7zip folder does not exist, the exporter throws DirectoryNotFoundException
        ' instead of returning False.
        Assert.Throws(Of DirectoryNotFoundException)(
            Sub() StandaloneViewerExporter.CreateStandaloneViewer(projectFile, bin & "\StandAlone", temp & "\7zip", exe, "TalbeFen.exe"))
        Directory.Delete(temp, True)
    End Sub

End Class
