' Packages a viewer runtime folder and a copy of the current project into one self-extracting
' executable. CreateStandaloneViewer checks every input path first. It then stages the runtime
' files and the project in a fresh temp folder and writes an SFX config that names the program to
' run. Next, 7zG.exe compresses the staging folder, and the stub, config and archive are
' concatenated into the destination file. The helpers run in that order and share only the temp
' paths passed to them. The temp folder is removed in the Finally block whether the build succeeds
' or throws.
Imports System.IO
Imports System.Text

Public Class StandaloneViewerExporter

    ''' <summary>
    ''' Returns True on success, and every failure surfaces as an exception rather than False.
    ''' viewerExeName is both the file that must exist in the runtime folder and the RunProgram
    ''' value written into the config, so one name serves both.
    ''' </summary>
    Public Shared Function CreateStandaloneViewer(currentProjectFile As String,
                                                  viewerRuntimeFolder As String,
                                                  sevenZipFolder As String,
                                                  destinationExeFile As String,
                                                  Optional viewerExeName As String = "TalbeFen.exe") As Boolean

        If String.IsNullOrWhiteSpace(currentProjectFile) OrElse Not File.Exists(currentProjectFile) Then
            Throw New FileNotFoundException("Current project file not found.", currentProjectFile)
        End If

        If String.IsNullOrWhiteSpace(viewerRuntimeFolder) OrElse Not Directory.Exists(viewerRuntimeFolder) Then
            Throw New DirectoryNotFoundException("Viewer runtime folder not found.")
        End If

        If String.IsNullOrWhiteSpace(sevenZipFolder) OrElse Not Directory.Exists(sevenZipFolder) Then
            Throw New DirectoryNotFoundException("7-Zip folder not found.")
        End If

        ' All three 7-Zip files are checked before any temp folder is created, so a missing tool
        ' fails without leaving staging files behind.
        Dim sevenZipGui As String = Path.Combine(sevenZipFolder, "7zG.exe")
        Dim sevenZipDll As String = Path.Combine(sevenZipFolder, "7z.dll")
        Dim sfxStub As String = Path.Combine(sevenZipFolder, "7zSD_ixdato.sfx")

        If Not File.Exists(sevenZipGui) Then
            Throw New FileNotFoundException("7zG.exe not found.", sevenZipGui)
        End If

        If Not File.Exists(sevenZipDll) Then
            Throw New FileNotFoundException("7z.dll not found.", sevenZipDll)
        End If

        If Not File.Exists(sfxStub) Then
            Throw New FileNotFoundException("7zSD_ixdato.sfx not found.", sfxStub)
        End If

        Dim viewerExe As String = Path.Combine(viewerRuntimeFolder, viewerExeName)

        If Not File.Exists(viewerExe) Then
            Throw New FileNotFoundException("Viewer executable not found.", viewerExe)
        End If

        ' The GUID in N format gives each export its own root, so concurrent exports cannot
        ' collide. Package and config sit beside the build folder, not inside it, so they are not
        ' compressed into the archive.
        Dim tempRoot As String = Path.Combine(Path.GetTempPath(), "ixdato_standalone_" & Guid.NewGuid().ToString("N"))
        Dim workingFolder As String = Path.Combine(tempRoot, "build")
        Dim packageFile As String = Path.Combine(tempRoot, "package.7z")
        Dim configFile As String = Path.Combine(tempRoot, "config.txt")

        Try
            Directory.CreateDirectory(tempRoot)
            Directory.CreateDirectory(workingFolder)

            CopyDirectoryContents(viewerRuntimeFolder, workingFolder)

            ' In-app export duplicates the viewer shell but must ship the user's current project content.
            Dim embeddedProjectFile As String = Path.Combine(workingFolder, "project.viktrdb")
            File.Copy(currentProjectFile, embeddedProjectFile, True)

            ' In the 7-Zip SFX config format, the block between the ;!@Install@! and
            ' ;!@InstallEnd@! markers sets the window titles and the extracted file to run.
            ' viewerExeName is wrapped in literal quotes.
            Dim configText As String =
                ";!@Install@!UTF-8!" & Environment.NewLine &
                "Title=""Ixdato Database Viewer""" & Environment.NewLine &
                "ExtractTitle=""Loading viewer...""" & Environment.NewLine &
                "RunProgram=""" & viewerExeName & """" & Environment.NewLine &
                ";!@InstallEnd@!"

            ' UTF8Encoding(False) writes no byte-order mark, so the file begins with the marker
            ' line itself.
            File.WriteAllText(configFile, configText, New UTF8Encoding(False))

            ' Order matters: the archive must exist before it can be appended after the stub and
            ' config.
            Create7ZipPackageWithGui(sevenZipGui, workingFolder, packageFile)
            BuildSfxExecutable(sfxStub, configFile, packageFile, destinationExeFile)

            Return True
        Finally
            ' Cleanup errors are swallowed so they never replace an exception already propagating
            ' from the Try body. A leftover temp folder is the only effect.
            Try
                If Directory.Exists(tempRoot) Then
                    Directory.Delete(tempRoot, True)
                End If
            Catch
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Only the top level is filtered: files named project.viktrdb, package.7z or config.txt
    ''' (case-insensitive) are skipped, while subfolders are copied whole by CopyDirectoryRecursive.
    ''' For example, a runtime folder holding Viewer.exe, project.viktrdb and data\config.txt yields
    ''' Viewer.exe plus data\config.txt.
    ''' </summary>
    Private Shared Sub CopyDirectoryContents(sourceFolder As String, destinationFolder As String)

        For Each sourceFile In Directory.GetFiles(sourceFolder, "*", SearchOption.TopDirectoryOnly)
            Dim fileName As String = Path.GetFileName(sourceFile)

            If fileName.Equals("project.viktrdb", StringComparison.OrdinalIgnoreCase) Then
                Continue For
            End If

            If fileName.Equals("package.7z", StringComparison.OrdinalIgnoreCase) Then
                Continue For
            End If

            If fileName.Equals("config.txt", StringComparison.OrdinalIgnoreCase) Then
                Continue For
            End If

            File.Copy(sourceFile, Path.Combine(destinationFolder, fileName), True)
        Next

        For Each sourceChildFolder In Directory.GetDirectories(sourceFolder, "*", SearchOption.TopDirectoryOnly)
            Dim folderName As String = Path.GetFileName(sourceChildFolder)
            Dim destinationChildFolder As String = Path.Combine(destinationFolder, folderName)
            Directory.CreateDirectory(destinationChildFolder)
            CopyDirectoryRecursive(sourceChildFolder, destinationChildFolder)
        Next

    End Sub

    ''' <summary>
    ''' Depth-first copy that overwrites existing files. Creating the destination first means empty
    ''' source folders still appear in the output.
    ''' </summary>
    Private Shared Sub CopyDirectoryRecursive(sourceFolder As String, destinationFolder As String)
        Directory.CreateDirectory(destinationFolder)

        For Each sourceFile In Directory.GetFiles(sourceFolder, "*", SearchOption.TopDirectoryOnly)
            File.Copy(sourceFile, Path.Combine(destinationFolder, Path.GetFileName(sourceFile)), True)
        Next

        For Each sourceChildFolder In Directory.GetDirectories(sourceFolder, "*", SearchOption.TopDirectoryOnly)
            CopyDirectoryRecursive(sourceChildFolder, Path.Combine(destinationFolder, Path.GetFileName(sourceChildFolder)))
        Next
    End Sub

    ''' <summary>
    ''' Runs the GUI build of 7-Zip in a visible window with the staging folder as working
    ''' directory, so the * wildcard adds its contents at the archive root rather than under a build
    ''' folder.
    ''' </summary>
    Private Shared Sub Create7ZipPackageWithGui(sevenZipGui As String,
                                                workingFolder As String,
                                                packageFile As String)

        ' Any earlier package is deleted so the a (add) command starts a new archive instead of
        ' updating an existing one.
        If File.Exists(packageFile) Then
            File.Delete(packageFile)
        End If

        Dim psi As New ProcessStartInfo()
        psi.FileName = sevenZipGui
        psi.WorkingDirectory = workingFolder
        ' LZMA at level 7, with filters off, multithreading off and solid mode on. The package
        ' path is quoted in case the temp path contains spaces.
        psi.Arguments = "a -t7z """ & packageFile & """ * -m0=lzma -mx=7 -mf=off -mmt=off -ms=on"
        psi.UseShellExecute = True
        psi.CreateNoWindow = False
        psi.WindowStyle = ProcessWindowStyle.Normal

        ' Process.Start can return Nothing when UseShellExecute is True and no new process is
        ' started, hence the explicit check.
        Using sevenZipProcess As Process = Process.Start(psi)
            If sevenZipProcess Is Nothing Then
                Throw New Exception("Failed to start 7zG.exe.")
            End If

            sevenZipProcess.WaitForExit()

            ' Any non-zero exit code is treated as failure, including 7-Zip's warning code 1.
            If sevenZipProcess.ExitCode <> 0 Then
                Throw New Exception("7-Zip failed to create the package.")
            End If
        End Using

        ' A zero exit code is not taken alone; the archive file must also exist.
        If Not File.Exists(packageFile) Then
            Throw New FileNotFoundException("7-Zip package was not created.", packageFile)
        End If
    End Sub

    ''' <summary>
    ''' The output is a plain byte concatenation of stub, then config, then archive, which is the
    ''' layout a 7-Zip SFX stub reads when run.
    ''' </summary>
    Private Shared Sub BuildSfxExecutable(sfxStubFile As String,
                                          configFile As String,
                                          packageFile As String,
                                          destinationExeFile As String)
        Dim outputFolder As String = Path.GetDirectoryName(destinationExeFile)

        ' GetDirectoryName gives an empty string for a bare file name and Nothing for a root path,
        ' so both are rejected here.
        If String.IsNullOrWhiteSpace(outputFolder) Then
            Throw New Exception("Invalid destination folder.")
        End If

        If Not Directory.Exists(outputFolder) Then
            Directory.CreateDirectory(outputFolder)
        End If

        ' An existing output must be removed because the FileStream below uses CreateNew, which
        ' throws if the file exists.
        If File.Exists(destinationExeFile) Then
            ' Kill any process using the file
            KillProcessUsingFile(destinationExeFile)

            ' Give the OS a short moment to release the handle
            Threading.Thread.Sleep(200)

            ' Verify file is no longer locked
            If IsFileLocked(destinationExeFile) Then
                Throw New Exception("File is still in use after attempting to terminate process.")
            End If

            File.Delete(destinationExeFile)
        End If

        ' FileShare.None keeps other processes from opening the executable while it is
        ' half-written.
        Using outputStream As New FileStream(destinationExeFile, FileMode.CreateNew, FileAccess.Write, FileShare.None)
            AppendFileToStream(sfxStubFile, outputStream)
            AppendFileToStream(configFile, outputStream)
            AppendFileToStream(packageFile, outputStream)
        End Using
    End Sub


    ''' <summary>
    ''' Matches only processes whose main module path equals the full target path, ignoring case, so
    ''' only running instances of that executable are ended. Reading MainModule can throw for
    ''' processes the caller may not inspect; the Catch skips those, and each Process object is
    ''' disposed.
    ''' </summary>
    Private Shared Sub KillProcessUsingFile(ByVal filePath As String)
        Dim targetPath As String = Path.GetFullPath(filePath)
        Dim processes = Process.GetProcesses()

        For Each proc In processes
            Try
                Dim procPath As String = Nothing

                If proc.MainModule IsNot Nothing Then
                    procPath = proc.MainModule.FileName
                End If

                If procPath IsNot Nothing AndAlso
               String.Equals(procPath, targetPath, StringComparison.OrdinalIgnoreCase) Then

                    proc.Kill()
                    ' Waits up to 3000 ms. A process still running after that is caught by the
                    ' lock check in BuildSfxExecutable.
                    proc.WaitForExit(3000)
                End If
            Catch
                ' ignore restricted processes
            Finally
                proc.Dispose()
            End Try
        Next
    End Sub


    ''' <summary>
    ''' Probes by opening for read-write with no sharing. Any IOException counts as locked, while
    ''' other exceptions propagate to the caller.
    ''' </summary>
    Private Shared Function IsFileLocked(ByVal filePath As String) As Boolean
        Try
            Using fs As New FileStream(filePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
            Return False
        Catch ex As IOException
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Each call copies from the stream's current position onward, so successive calls place the
    ''' files back to back.
    ''' </summary>
    Private Shared Sub AppendFileToStream(sourceFile As String, destinationStream As Stream)
        Using sourceStream As New FileStream(sourceFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            sourceStream.CopyTo(destinationStream)
        End Using
    End Sub

End Class
