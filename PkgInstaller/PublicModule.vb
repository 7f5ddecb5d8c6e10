''' <summary>
''' Starts the installer, picks its action from the first command-line argument, and then deletes
''' this run's temporary output folder. The module also detects the package type from a file
''' extension, appends timestamped entries to a log file, and shortens long strings for display.
''' </summary>
Friend Module PublicModule
    ''' <summary>
    ''' A new GUID without dashes makes the folder unique for each run, and Main deletes it when the
    ''' process ends.
    ''' </summary>
    Public g_OutputPath As String = PriviZo.SDK.Utility.Folder.TempFolder + Guid.NewGuid.ToString("N") + "\"

    <STAThread()>
    Sub Main()
        Dim frmInstaller As New InstallForm
        ' Only the first argument is read, trimmed and lower-cased. Any unrecognised argument,
        ' such as a package path, opens the installer window.
        If My.Application.CommandLineArgs.Count = 0 Then
            frmInstaller.RegisterPxlFile(True)
        Else
            If My.Application.CommandLineArgs.Item(0).Trim().ToLower() = "/register" Then
                frmInstaller.RegisterPxlFile(False)
            ElseIf My.Application.CommandLineArgs.Item(0).Trim.ToLower() = "/clear" Then
                frmInstaller.ClearRegisterPxlFile()
            ElseIf My.Application.CommandLineArgs.Item(0).Trim.ToLower() = "/view" Then
                Application.Run(New PkgInfoForm)
            Else
                Application.Run(frmInstaller)
            End If
        End If

        ' Cleanup runs after whichever branch finishes.
        If My.Computer.FileSystem.DirectoryExists(g_OutputPath) = True Then
            My.Computer.FileSystem.DeleteDirectory(g_OutputPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
    End Sub

    Friend Function GetSoftType(ByVal softFile As String) As enmSoftType
        ' An extension that is neither .pxl nor .deb falls back to Pxl.
        Dim result As enmSoftType = enmSoftType.Pxl
        If softFile.ToLower.EndsWith(".pxl") = True Then
            result = enmSoftType.Pxl
        ElseIf softFile.ToLower.EndsWith(".deb") = True Then
            result = enmSoftType.deb
        End If
        Return result
    End Function

    Friend Sub Log(ByVal text As String)
        Try
            Dim logFileFullName As String = System.AppDomain.CurrentDomain.BaseDirectory + "pkgInstaller.log"
            If System.IO.File.Exists(logFileFullName) = False Then
                ' Disposing the result closes the new file before the StreamWriter opens it.
                System.IO.File.Create(logFileFullName).Dispose()
            End If

            Using logwr As New System.IO.StreamWriter(logFileFullName, True)
                logwr.WriteLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                logwr.WriteLine(text)
                logwr.WriteLine()
                logwr.Flush()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Function GetShortString(ByVal value As String, ByVal maxLength As Integer, ByVal rightPaddingLength As Integer) As String
        Dim result As String = value.Trim
        If result.Length > maxLength Then
            ' With a 20-character value, maxLength 10 and rightPaddingLength 3, this gives 4 + 3 +
            ' 3 = 10 characters.
            result = Left(result, maxLength - rightPaddingLength - 3) + "..." + Right(result, rightPaddingLength)
        End If
        Return result
    End Function
End Module
