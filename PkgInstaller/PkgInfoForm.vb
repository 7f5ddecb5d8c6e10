' Shows details of a package file whose path comes from the command line and offers to install or
' uninstall it. On load the form localizes its captions, then ViewInfo detects the package type
' and file size and fills the icon and info label. For Pxl packages it extracts PxlPkg.plist, and
' the plist's icon if it resolves inside g_OutputPath, into g_OutputPath, then reads the fields
' from the plist. The button handlers reuse m_pxlfile and m_softType, which are set during load.
' Install and Uninstall start this executable again with a switch, then close the form.
Imports System.IO
Imports System.Windows.Forms
Imports PriviZo.SDK.Utility

Enum enmSoftType
    Pxl = 0
    deb = 1
End Enum
Public Class PkgInfoForm
    Private m_pxlfile As String = ""
    ''' <summary>
    ''' Stays Pxl when the file does not exist, so Uninstall then takes the Pxl branch.
    ''' </summary>
    Private m_softType As enmSoftType = enmSoftType.Pxl

    Private Sub PkgInfoForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = Language.GetString("PkgInstaller.Text")
        btn_Install.Text = Language.GetString("Common.Button.Install")
        btn_OK.Text = Language.GetString("Common.Button.Close")
        btn_Uninstall.Text = Language.GetString("Common.Button.UnInstall")

        If My.Application.CommandLineArgs.Count > 0 Then
            Try
                ' The path comes from the second command-line argument, trimmed (keeping its case). If
                ' it is absent, m_pxlfile stays empty and ViewInfo shows nothing.
                m_pxlfile = My.Application.CommandLineArgs(1).Trim()
            Catch ex As Exception
            End Try

            Log(m_pxlfile)

            Call ViewInfo(m_pxlfile)
        End If
    End Sub

    Private Sub ViewInfo(ByVal pxlfile As String)
        If My.Computer.FileSystem.FileExists(pxlfile) Then
            m_softType = GetSoftType(pxlfile)
            Dim mFileLen As Long = My.Computer.FileSystem.GetFileInfo(pxlfile).Length
            Dim filelen As String = Common2.FormatFileSize(mFileLen)

            Select Case m_softType
                Case enmSoftType.Pxl
                    ' Paths are built by plain concatenation, so g_OutputPath must end with a
                    ' separator.
                    Dim outputplist As String = g_OutputPath + "PxlPkg.plist"
                    Dim framework As String = ""
                    Common2.unzip(pxlfile, "PxlPkg.plist", g_OutputPath)
                    Using objReader As New StreamReader(outputplist, System.Text.Encoding.UTF8)
                        Dim strPlist As String = objReader.ReadToEnd
                        ' Icon problems are swallowed here so the info label below is still
                        ' filled.
                        Try
                            Dim iconfile As String = Common.SearchXmlByKey(strPlist, "RDPxlPackageIcon")
                            ' The icon name comes from the package, e.g. "img/icon.png" becomes
                            ' g_OutputPath + "img\icon.png"; a name like "..\x.png" resolves
                            ' outside and is not extracted.
                            Dim iconpath As String = g_OutputPath + iconfile.Replace("/", "\")
                            If IsInsideFolder(iconpath, g_OutputPath) Then
                                Call Common2.unzip(pxlfile, iconfile, g_OutputPath)
                                If My.Computer.FileSystem.FileExists(iconpath) Then
                                    pic_icon.Image = iPhonePNG.ImageFromFile(iconpath)
                                End If
                            End If
                        Catch ex As Exception
                        End Try

                        ' The localized format receives name, version, description and formatted
                        ' size as {0} to {3}.
                        lbl_Info.Text = String.Format(Language.GetString("PkgInstaller.PkgInfo") _
                                , Common.SearchXmlByKey(strPlist, "RDPxlPackageName") _
                                , Common.SearchXmlByKey(strPlist, "RDPxlPackageVersion") _
                                , Common.SearchXmlByKey(strPlist, "RDPxlPackageDesc") _
                                , filelen)
                    End Using
                Case enmSoftType.deb
                    pic_icon.Image = My.Resources.deb
                    ' Deb packages have no metadata here, so the file name without extension and
                    ' the size fill {0} and {1}.
                    lbl_Info.Text = String.Format(Language.GetString("PkgInstaller.SoftName"), System.IO.Path.GetFileNameWithoutExtension(pxlfile), filelen)
            End Select

        End If

    End Sub

    Private Function IsInsideFolder(ByVal filePath As String, ByVal folder As String) As Boolean
        ' An empty argument resolves to the current directory, and relative paths resolve against
        ' it.
        Dim baseDir As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(folder), ".", folder))
        ' The trailing separator stops a sibling folder like "C:\outside" from passing as inside
        ' "C:\out".
        If Not baseDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
            baseDir += System.IO.Path.DirectorySeparatorChar
        End If
        Dim fullPath As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(filePath), ".", filePath))
        ' Example: base "C:\out\" accepts "C:\Out\a\icon.png" because the comparison ignores case.
        Return fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        Me.Close()
    End Sub

    Private Sub btn_Install_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Install.Click
        Log("安装：" + m_pxlfile)
        ' Quoting the path keeps paths with spaces as one argument.
        System.Diagnostics.Process.Start(Application.ExecutablePath, "/install """ + m_pxlfile + """")

        Me.Close()
    End Sub

    Private Sub btn_Uninstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Uninstall.Click
        Select Case m_softType
            Case enmSoftType.Pxl
                System.Diagnostics.Process.Start(Application.ExecutablePath, "/uninstall """ + m_pxlfile + """")
            Case enmSoftType.deb
                MessageBox.Show("对不起，程序暂时不支持deb软件的卸载。", Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Question)
        End Select
        ' The form closes after either branch, including after the deb message.
        Me.Close()
    End Sub
End Class
