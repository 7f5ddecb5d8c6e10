' Drives a small installer window that installs or removes .pxl and .deb packages on a connected
' iPhone, and registers the Windows file associations whose shell verbs start this program with a
' verb and a path. On load, an iPhoneInterface is created only when command-line arguments exist.
' Its connect event is moved onto the UI thread, where the arguments pick an install or uninstall
' routine, and the form then closes. The install routines upload the package to a fixed phone
' path. Install and uninstall routines then drop a small request file and poll until the phone
' side deletes it or a time limit passes; its disappearance counts as success (for .deb, only when
' no failure marker is left). Local scratch files in g_OutputPath (PxlPkg.plist, temp.plist,
' LocalPackages.plist) are shared between routines, so the order in which they use them matters.
Imports Microsoft.Win32
Imports PriviZo.Mobile.iPhone
Imports System.IO

Public Class InstallForm

    ''' <summary>
    ''' Phone path of the request file for the PXL service. Install and uninstall both write a plist
    ''' here and treat its removal by the phone as completion.
    ''' </summary>
    Private m_PXL_PxlPickup As String = "/private/var/root/Media/PXL/Dropoff/PxlPickup"
    ''' <summary>
    ''' Fixed phone path the .pxl package is uploaded to before the install request is dropped;
    ''' every install uploads to this one name.
    ''' </summary>
    Private m_PXL_AppPxl As String = "/private/var/root/Media/PXL/Dropoff/ndapp.pxl"
    ''' <summary>
    ''' Request file for removing an installer-managed package. A bundle identifier line is written
    ''' here, and the phone deletes the file when it is done.
    ''' </summary>
    Private m_ndInstallerPickup As String = "/private/var/root/Media/ndDaemon/installer/dropoff.plist"
    ''' <summary>
    ''' The phone may create this file to show a message or ask a question during removal. The reply
    ''' goes back under the same path with .done appended.
    ''' </summary>
    Private m_ndInstallerMessage As String = "/private/var/root/Media/ndDaemon/installer/message"
    ''' <summary>
    ''' Executable path placed in every registered shell command and used as the icon source.
    ''' </summary>
    Private m_AppPath As String = Application.ExecutablePath

    Private Declare Sub SHChangeNotify Lib "shell32.dll" (ByVal wEventId As Integer, ByVal uFlags As Integer, ByVal dwItem1 As Integer, ByVal dwItem2 As Integer)
    Private Const SHCNE_ASSOCCHANGED = &H8000000
    Private Const SHCNF_FLUSHNOWAIT = &H2000
    ''' <summary>
    ''' Set from the Cancel button. The upload progress callback reads it to stop a copy, and it is
    ''' checked again before the request file is sent. After the request is handed over, it only
    ''' decides whether the form closes.
    ''' </summary>
    Private m_CancelInstall As Boolean = False
    ''' <summary>
    ''' Created in InstallForm_Load only when command-line arguments exist and stays Nothing
    ''' otherwise; several routines here use it without checking for Nothing.
    ''' </summary>
    Private ndMobile As iPhoneInterface = Nothing
    ''' <summary>
    ''' Phone folder for .deb handoffs; InstallDeb creates it if missing.
    ''' </summary>
    Private m_ndDebPath As String = "/private/var/root/Media/ndDaemon/deb/"
    Private m_ndDeb_AppDeb As String = "/private/var/root/Media/ndDaemon/deb/ndapp.deb"
    ''' <summary>
    ''' Request file holding the tab-separated install command; the wait ends when this file is
    ''' gone.
    ''' </summary>
    Private m_ndDeb_Install As String = "/private/var/root/Media/ndDaemon/deb/debpickup"
    ''' <summary>
    ''' Marker whose presence turns a consumed .deb request into a failure.
    ''' </summary>
    Private m_ndDeb_InstallFail As String = "/private/var/root/Media/ndDaemon/deb/debpickup.f"

#Region " iPhone "

    Private Delegate Sub iPhone_ConnectDelegate(ByVal sender As Object, ByVal args As NotificationMessage) '跨线程事件代理


    '----------------------------------------------------------
    ' Function     : iPhone_ConnectEvent   
    ' Description : iPhone 连接事件触发
    '---------------------------------------------------------- 
    Private Sub iPhone_ConnectEvent(ByVal sender As Object, ByVal args As NotificationMessage)
        ' The connect notification can arrive on a non-UI thread. BeginInvoke queues the handler
        ' on the form's thread without blocking the notifier, because the handler touches controls
        ' and shows dialogs.
        If Me.InvokeRequired Then '跨线程调用方式
            Me.BeginInvoke(New iPhone_ConnectDelegate(AddressOf iPhone_Connect), New Object() {sender, args})
        Else
            Me.iPhone_Connect(sender, args)
        End If
    End Sub

    '----------------------------------------------------------
    ' Function     : iPhone_Connect   
    ' Description : iPhone 已经连接到电脑
    '----------------------------------------------------------
    Sub iPhone_Connect(ByVal sender As Object, ByVal args As NotificationMessage)
        ' Argument 0 is the verb (/install or /uninstall) and argument 1 is the package path. Both
        ' are trimmed; the verb is lowercased (the path keeps its case for case-sensitive file
        ' systems). Any other verb, including the /view written into
        ' the registry, does nothing, and the form simply closes.
        If args.Message = ConnectNotificationMessage.Connected Then
            ' Only a nonzero count is checked. With a single argument, reading argument 1 throws,
            ' the catch logs it, and Close is not reached.
            If My.Application.CommandLineArgs.Count > 0 Then
                Try
                    Dim softPath As String = My.Application.CommandLineArgs(1).Trim
                    Dim softType As enmSoftType = GetSoftType(softPath)
                    Dim [option] As String = My.Application.CommandLineArgs(0).Trim.ToLower
                    If [option] = "/install" Then
                        ' A type that is neither Pxl nor deb matches no case, so nothing is
                        ' installed before the form closes.
                        Select Case softType
                            Case enmSoftType.Pxl
                                Me.InstallPxl(softPath)
                            Case enmSoftType.deb
                                Me.InstallDeb(softPath)
                        End Select
                    ElseIf [option] = "/uninstall" Then
                        Select Case softType
                            Case enmSoftType.Pxl
                                Me.UnInstallPxl(softPath)
                            Case enmSoftType.deb
                                ' .deb packages have no uninstall path here, and the .deb
                                ' association below registers no uninstall verb.
                                Exit Select
                        End Select
                    End If
                    ' Closes after success and failure alike. FormClosing allows it because both
                    ' install routines leave the Cancel button enabled whenever they return.
                    Me.Close()
                Catch excep As Exception
                    ' Any exception that escapes the routines' own handlers lands here, such as a
                    ' bad archive read before their Try blocks. The form then stays open.
                    Log(excep.ToString)
                End Try
            End If
        End If
    End Sub

    '注册与pxl文件关联
    Friend Sub RegisterPxlFile(ByVal showMessage As Boolean)
        Try

            Dim m_Register As RegistryKey
            Dim m_pxlRegister As RegistryKey
            ' Maps the .pxl extension to the ProgID "PxlPackage File"; the verbs and icon below
            ' hang off that ProgID key.
            m_Register = Registry.ClassesRoot.CreateSubKey(".pxl")
            m_Register.SetValue("", "PxlPackage File") '打开扩展名为pxl的文件

            ' Opening the old "pxl_auto_file" key writable only tests whether it is present; if it
            ' is, the whole subtree is removed.
            m_pxlRegister = Registry.ClassesRoot.OpenSubKey("pxl_auto_file", True)
            If Not m_pxlRegister Is Nothing Then
                m_pxlRegister.Close()
                Registry.ClassesRoot.DeleteSubKeyTree("pxl_auto_file") ' 删除有问题的项
            End If

            m_Register = Registry.ClassesRoot.CreateSubKey("PxlPackage File")
            m_Register.SetValue("", Language.GetString("Install.Label.Package"))
            m_Register = Registry.ClassesRoot.CreateSubKey("PxlPackage File\shell")
            m_Register.SetValue("", Language.GetString("Install.Label.view")) '查看
            m_Register = Registry.ClassesRoot.CreateSubKey("PxlPackage File\shell\view")
            m_Register.SetValue("", Language.GetString("Install.Label.CheckMessage"))
            m_Register = Registry.ClassesRoot.CreateSubKey("PxlPackage File\shell\view\command")
            ' %1 is the file the shell passes in, quoted so that a path with spaces stays one
            ' argument. The verb word here must be one of the values iPhone_Connect compares
            ' argument 0 with.
            m_Register.SetValue("", m_AppPath & " /view ""%1""")
            m_Register = Registry.ClassesRoot.CreateSubKey("PxlPackage File\shell\install")
            m_Register.SetValue("", Language.GetString("Common.Label.Instal"))
            m_Register = Registry.ClassesRoot.CreateSubKey("PxlPackage File\shell\install\command")
            m_Register.SetValue("", m_AppPath & " /install ""%1""")
            m_Register = Registry.ClassesRoot.CreateSubKey("PxlPackage File\shell\uninstall")
            m_Register.SetValue("", Language.GetString("Common.Label.UnInstal"))
            m_Register = Registry.ClassesRoot.CreateSubKey("PxlPackage File\shell\uninstall\command")
            m_Register.SetValue("", m_AppPath & " /uninstall ""%1""")

            m_Register = Registry.ClassesRoot.CreateSubKey("PxlPackage File\DefaultIcon")
            m_Register.SetValue("", m_AppPath & ",0") '图标(每个图标都有自动的序数，依次为0,1,2,3...)

            ' .deb gets the same ProgID layout as .pxl, but only view and install verbs.
            m_Register = Registry.ClassesRoot.CreateSubKey(".deb")
            m_Register.SetValue("", "DebPackage File") '打开扩展名为deb的文件

            m_Register = Registry.ClassesRoot.CreateSubKey("DebPackage File")
            m_Register.SetValue("", Language.GetString("Install.Label.Package"))
            m_Register = Registry.ClassesRoot.CreateSubKey("DebPackage File\shell")
            m_Register.SetValue("", Language.GetString("Install.Label.view")) '查看
            m_Register = Registry.ClassesRoot.CreateSubKey("DebPackage File\shell\view")
            m_Register.SetValue("", Language.GetString("Install.Label.CheckMessage"))
            m_Register = Registry.ClassesRoot.CreateSubKey("DebPackage File\shell\view\command")
            m_Register.SetValue("", m_AppPath & " /view ""%1""")
            m_Register = Registry.ClassesRoot.CreateSubKey("DebPackage File\shell\install")
            m_Register.SetValue("", Language.GetString("Common.Label.Instal"))
            m_Register = Registry.ClassesRoot.CreateSubKey("DebPackage File\shell\install\command")
            m_Register.SetValue("", m_AppPath & " /install ""%1""")

            m_Register = Registry.ClassesRoot.CreateSubKey("DebPackage File\DefaultIcon")
            m_Register.SetValue("", m_AppPath & ",0") '图标(每个图标都有自动的序数，依次为0,1,2,3...)

            m_Register.Close()

            ' SHCNE_ASSOCCHANGED makes Explorer reload file associations and icons. Without it,
            ' new verbs and icons may not appear until the shell refreshes. FLUSHNOWAIT returns
            ' without waiting for that refresh. Only Windows has that shell to notify.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then SHChangeNotify(SHCNE_ASSOCCHANGED, SHCNF_FLUSHNOWAIT, Nothing, Nothing)
            ' showMessage lets callers register silently; failures are always reported by the
            ' catch below.
            If showMessage Then
                MessageBox.Show(Language.GetString("Install.Message.SignSuccess"), Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' A failure, such as missing rights to write under HKEY_CLASSES_ROOT, ends
            ' registration midway. Keys written before the failure stay in place.
            MessageBox.Show(Language.GetString("Common.Message.SignFail") + vbCrLf + vbCrLf + ex.Message, Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    '安全移除
    Friend Sub ClearRegisterPxlFile()
        '删除关联
        Try
            ' Keys are deleted leaf first because DeleteSubKey refuses a key that still has
            ' subkeys. Passing False turns an already missing key into a no-op, so removal can run
            ' repeatedly.
            Registry.ClassesRoot.DeleteSubKey("PxlPackage File\shell\view\command", False) 'HKEY_CLASSES_ROOT  HKEY_LOCAL_MACHINE
            Registry.ClassesRoot.DeleteSubKey("PxlPackage File\shell\view", False)
            Registry.ClassesRoot.DeleteSubKey("PxlPackage File\shell\uninstall\command", False)
            Registry.ClassesRoot.DeleteSubKey("PxlPackage File\shell\uninstall", False)
            Registry.ClassesRoot.DeleteSubKey("PxlPackage File\shell\install\command", False)
            Registry.ClassesRoot.DeleteSubKey("PxlPackage File\shell\install", False)
            Registry.ClassesRoot.DeleteSubKey("PxlPackage File\shell", False)
            Registry.ClassesRoot.DeleteSubKey("PxlPackage File\DefaultIcon", False)

            Registry.ClassesRoot.DeleteSubKey("DebPackage File\shell\view\command", False) 'HKEY_CLASSES_ROOT  HKEY_LOCAL_MACHINE
            Registry.ClassesRoot.DeleteSubKey("DebPackage File\shell\view", False)
            Registry.ClassesRoot.DeleteSubKey("DebPackage File\shell\install\command", False)
            Registry.ClassesRoot.DeleteSubKey("DebPackage File\shell\install", False)
            Registry.ClassesRoot.DeleteSubKey("DebPackage File\shell", False)
            Registry.ClassesRoot.DeleteSubKey("DebPackage File\DefaultIcon", False)

            ' ProgIDs and extensions go last, after all their children are gone. Any extra subkey
            ' under one of these keys that RegisterPxlFile did not create makes DeleteSubKey
            ' throw; the catch then reports it and later keys stay.
            Registry.ClassesRoot.DeleteSubKey("DebPackage File", False)
            Registry.ClassesRoot.DeleteSubKey("PxlPackage File", False)
            Registry.ClassesRoot.DeleteSubKey(".deb", False)
            Registry.ClassesRoot.DeleteSubKey(".pxl", False)
            ' Same shell refresh as after registration, so Explorer drops the removed verbs and
            ' icons.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then SHChangeNotify(SHCNE_ASSOCCHANGED, SHCNF_FLUSHNOWAIT, Nothing, Nothing)
        Catch ex As Exception
            MessageBox.Show(Language.GetString("Common.Message.CancelFail") + vbCrLf + vbCrLf + ex.Message, Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Makes sure the app's ini file on the phone carries this PC's channel id under [main] chl.
    ''' The file is rewritten when it is missing on the phone or its chl value is exactly "0". A
    ''' file with any other value, or one that cannot be downloaded, is left alone. With no local
    ''' channel id, nothing is done.
    ''' </summary>
    Private Sub CheckChannelID(ByVal filepath As String)
        ' Local scratch copy of the phone's ini, used both for the download and for the
        ' replacement.
        Dim filepath_tmp As String = PriviZo.SDK.Utility.Folder.TempFolder & "chlinfo"
        Dim keepChlinfo As Boolean = True
        Dim localChl As String = ""
        Dim commandresult As String = ""
        localChl = PriviZo.SDK.Utility.Common.GetChannelID()
        If localChl.Length <= 0 Then
            Return
        End If
        If Not ndMobile Is Nothing AndAlso ndMobile.IsConnected Then
            If Not ndMobile.Exists(filepath) Then
                keepChlinfo = False
            Else
                Try
                    If File.Exists(filepath_tmp) Then File.Delete(filepath_tmp)
                    If ndMobile.DownFromPhone(filepath, filepath_tmp) Then
                        Dim phoneChl As String = PriviZo.SDK.Utility.IniClass.GetIniSectionKey("main", "chl", filepath_tmp)
                        ' Only the literal "0" counts as unset; any other value GetIniSectionKey
                        ' returns keeps the phone's file.
                        If phoneChl = "0" Then '未有chl
                            keepChlinfo = False
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
            If Not keepChlinfo Then
                Try
                    ' The scratch file is removed first, so the new ini holds only the chl key and
                    ' nothing from the downloaded copy.
                    If File.Exists(filepath_tmp) Then File.Delete(filepath_tmp)
                    PriviZo.SDK.Utility.IniClass.SetIniSectionKey("main", "chl", localChl + vbCrLf, filepath_tmp)
                    If (ndMobile.CopyToPhone(filepath_tmp, filepath)) Then
                        ' SetAttribute receives "0" and "775" for the uploaded file. The scratch
                        ' file is deleted only after a successful copy.
                        ndMobile.SetAttribute("0", filepath, "775", commandresult)
                        File.Delete(filepath_tmp)
                    End If
                Catch ex As Exception
                    Debug.WriteLine("Delete File exception on install pxl")
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the channel id as one plain text line to the given phone path, but only when that
    ''' file does not exist yet, so an existing value is not replaced here. It checks neither for
    ''' Nothing nor for a connection, so callers must have a connected ndMobile; WriteChannelID
    ''' does.
    ''' </summary>
    Private Sub CheckCallShowChannelID(ByVal filepath As String)
        If Not ndMobile.Exists(filepath) Then
            Dim localChl As String = ""
            Dim fileInfopath_tmp As String = ""
            Dim commandresult As String = ""

            localChl = PriviZo.SDK.Utility.Common.GetChannelID()
            If localChl.Length <= 0 Then
                Return
            End If
            Try
                fileInfopath_tmp = PriviZo.SDK.Utility.Folder.TempFolder & "CSInfo"
                If File.Exists(fileInfopath_tmp) Then File.Delete(fileInfopath_tmp)

                Using wd As New StreamWriter(fileInfopath_tmp, False)
                    wd.WriteLine(localChl)
                End Using

                If (ndMobile.CopyToPhone(fileInfopath_tmp, filepath)) Then
                    ' Passes "777" here, versus "775" for the ini files in CheckChannelID.
                    ndMobile.SetAttribute("0", filepath, "777", commandresult)
                End If
            Catch excep As Exception
                Debug.WriteLine("Delete File exception on install pxl")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Picks a channel file by the installed bundle identifier, compared trimmed and lowercased,
    ''' for three known apps. Any other identifier, including an empty one, writes nothing.
    ''' Exceptions are swallowed, so a channel-id problem cannot turn an install that has already
    ''' succeeded into a failure.
    ''' </summary>
    Private Sub WriteChannelID(ByVal AppIdentifier As String)
        Try
            If Not ndMobile Is Nothing AndAlso ndMobile.IsConnected Then
                Dim filepath As String = ""
                If AppIdentifier.Trim.Length > 0 AndAlso AppIdentifier.Trim.ToLower = "privizo.mobile.iphone.callinfo" Then
                    filepath = "/Applications/CallInfo.app/CSInfo"
                    CheckCallShowChannelID(filepath)

                ElseIf AppIdentifier.Trim.Length > 0 AndAlso AppIdentifier.Trim.ToLower = "privizo.mobile.iphone.pandareader" Then
                    filepath = "/Applications/PandaReader.app/chlinfo.ini"
                    CheckChannelID(filepath)

                ElseIf AppIdentifier.Trim.Length > 0 AndAlso AppIdentifier.Trim.ToLower = "privizo.mobile.iphone.pandaspace" Then
                    filepath = "/Applications/PandaSpace.app/skin/chlinfo.ini"
                    CheckChannelID(filepath)

                End If
            End If
        Catch ex As Exception
            Debug.WriteLine("Get channelID has an error from pandareader，callShow or pandSpace.")
        End Try

    End Sub
    '安装pxl文件
    Private Function InstallPxl(ByVal pxlfile As String) As Boolean
        ' The install runs in this order: read metadata from PxlPkg.plist inside the archive,
        ' confirm firmware, upload, remove any older copy, drop the pickup request, then wait up
        ' to 90 seconds for the phone to consume it. Returns True only if the request file
        ' vanished in time.
        Dim success As Boolean = False
        btnCancel.Enabled = True
        Dim Message As String = Language.GetString("Install.Message.Installing") 'iPhone正在安装{0}，请勿与iPhone断开连接。"
        lbl_Status.Text = Language.GetString("Install.Label.GetMessage")
        ' Fixed extraction target. UnInstallPxl uses the same path, so each overwrites the other's
        ' copy.
        Dim outPath As String = g_OutputPath & "PxlPkg.plist"
        Dim AppIdentifier As String = ""
        Dim AppName As String = ""
        Dim RDPxlPackageFireware As String = ""
        ' The file read and plist extraction run outside the Try, so a missing file or bad archive
        ' throws to iPhone_Connect.
        Dim filesize As Long = My.Computer.FileSystem.GetFileInfo(pxlfile).Length
        Dim sizeText As String = PriviZo.SDK.Utility.Common2.FormatFileSize(filesize)
        PriviZo.SDK.Utility.Common2.unzip(pxlfile, "PxlPkg.plist", g_OutputPath)
        Using sr As New StreamReader(outPath, PriviZo.SDK.Utility.Common.CheckEncoding(outPath))
            Dim text As String = sr.ReadToEnd
            AppIdentifier = PriviZo.SDK.Utility.Common.SearchXmlByKey(text, "CFBundleIdentifier")
            AppName = PriviZo.SDK.Utility.Common.SearchXmlByKey(text, "RDPxlPackageName")
            RDPxlPackageFireware = PriviZo.SDK.Utility.Common.SearchXmlByKey(text, "RDPxlPackageFireware")
            ' An icon problem only costs the picture; the empty catch lets the install go on.
            Try
                Dim iconFile As String = PriviZo.SDK.Utility.Common.SearchXmlByKey(text, "RDPxlPackageIcon")
                ' The icon name comes from the package, so it is extracted only if it resolves
                ' inside g_OutputPath. A name like ../../x.png is refused, and no icon is shown.
                If IsInsideOutputPath(iconFile) Then
                    PriviZo.SDK.Utility.Common2.unzip(pxlfile, iconFile, g_OutputPath)
                    ' Archive entry names use '/', which is converted to '\' to form the local
                    ' path.
                    iconFile = g_OutputPath + iconFile.Replace("/", "\")
                    If My.Computer.FileSystem.FileExists(iconFile) Then
                        pic_icon.Image = PriviZo.SDK.Utility.iPhonePNG.ImageFromFile(iconFile)
                    End If
                End If
            Catch ex As Exception

            End Try

            ' The PkgInfo format string takes name, version, description and the formatted local
            ' file size, in that order.
            lbl_Info.Text = String.Format(Language.GetString("PkgInstaller.PkgInfo") _
                                          , PriviZo.SDK.Utility.Common.SearchXmlByKey(text, "RDPxlPackageName") _
                                          , PriviZo.SDK.Utility.Common.SearchXmlByKey(text, "RDPxlPackageVersion") _
                                          , PriviZo.SDK.Utility.Common.SearchXmlByKey(text, "RDPxlPackageDesc"), sizeText)
        End Using

        Message = String.Format(Message, AppName)
        lbl_Status.Text = Message
        ' Lets the labels repaint before the blocking work below, since all of it runs on the UI
        ' thread.
        Application.DoEvents()
        Try
            ' A package with no firmware list installs on any phone. If the list lacks the phone's
            ' version, the user is asked; No is the default button and aborts, while Yes
            ' continues.
            If RDPxlPackageFireware.Trim.Length > 0 AndAlso Not CheckFirmware(RDPxlPackageFireware) Then '版本不一致
                Dim answer As Boolean = MessageBox.Show(String.Format(Language.GetString("Install.Message.NotSupport"), RDPxlPackageFireware), Language.GetString("Common.Message.Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No
                If answer Then Return False
            End If

            ' The upload reports through progressCallback, which can stop it once Cancel is
            ' confirmed. A False result skips everything after it and returns False.
            If ndMobile.CopyToPhone(pxlfile, m_PXL_AppPxl, AddressOf Me.progressCallback, Nothing) Then
                ' Without a bundle identifier no older copy can be found, so removal is skipped.
                If AppIdentifier.Trim.Length > 0 Then
                    '卸载已有
                    If CheckHasPxl(AppIdentifier) Then UnInstallPxl(AppIdentifier)
                    ' Both removals run before the new request is written, because each of them
                    ' rewrites temp.plist and the status label; the label is restored just below.
                    If CheckHasInstaller(AppIdentifier) Then UnInstallInstaller(AppIdentifier)
                End If

                lbl_Status.Text = Message
                ' The install request is a fixed resource with no package-specific text; the
                ' package itself sits at m_PXL_AppPxl.
                Using wd As New StreamWriter(g_OutputPath & "temp.plist", False, System.Text.Encoding.UTF8)
                    wd.Write(My.Resources.pxlpickup_install)
                End Using
                ' From here on Cancel is disabled, which also makes FormClosing refuse any close
                ' until the wait ends.
                btnCancel.Enabled = False
                ' A cancel confirmed during the upload or the removals stops here, before the
                ' request is handed over; the uploaded package stays on the phone.
                If Not Me.m_CancelInstall AndAlso ndMobile.CopyToPhone(g_OutputPath & "temp.plist", m_PXL_PxlPickup) Then
                    ' Timer counts seconds since midnight, so the limit is 90 seconds. DoEvents
                    ' keeps the window responsive while polling.
                    Dim start As Double = Microsoft.VisualBasic.DateAndTime.Timer
                    Do
                        Threading.Thread.Sleep(100)
                        Application.DoEvents()
                    Loop While ndMobile.Exists(m_PXL_PxlPickup) AndAlso (Microsoft.VisualBasic.DateAndTime.Timer - start <= 90)
                    ' Success means only that the request file was consumed. On timeout the file
                    ' stays on the phone and False is returned.
                    success = Not ndMobile.Exists(m_PXL_PxlPickup)
                    If success Then
                        ' Channel files are written only after the request was consumed.
                        WriteChannelID(AppIdentifier)

                        Dim iniFile As String = ""
                        ' The refresh after install depends on VersionNumber: 300 and above calls
                        ' NotifySB with 60, 201 to 299 deletes the installation cache plist, and
                        ' 200 or lower does nothing.
                        If ndMobile.VersionNumber >= 300 Then
                            lbl_Status.Text = Language.GetString("Install.Message.Waiting") 'iPhone正在安装，请勿与iPhone断开连接。"
                            ndMobile.NotifySB(60)
                        ElseIf ndMobile.VersionNumber > 200 Then
                            iniFile = "/private/var/mobile/Library/Caches/com.apple.mobile.installation.plist"
                            ndMobile.DeleteFile(iniFile)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure inside the Try, including in the firmware dialog, is shown and makes the
            ' result False.
            success = False
            MessageBox.Show(ex.Message, Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        ' Re-enabled on every path that reaches here, so the form can close afterwards.
        btnCancel.Enabled = True
        ' A cancel confirmed while the request was pending takes effect only now, by closing;
        ' iPhone_Connect then calls Close again.
        If Me.m_CancelInstall Then
            Me.Close()
        End If
        Return success
    End Function

    '卸载pxl文件,package:pxl文件路径或者应用程序的BundleIdentifier
    Private Function UnInstallPxl(ByVal package As String) As Boolean
        ' The package argument may be a local .pxl path or a bundle identifier. If a local file
        ' with that name exists, its plist supplies the identifier and the window shows its
        ' details; otherwise the text is sent unchanged as the identifier. The phone gets up to 30
        ' seconds to consume the request.
        Dim success As Boolean = False
        If My.Computer.FileSystem.FileExists(package) Then
            Dim pxlfile As String = package
            Dim outPath As String = g_OutputPath & "PxlPkg.plist"
            Dim AppName As String = ""
            Dim filesize As Long = My.Computer.FileSystem.GetFileInfo(package).Length
            Dim sizeText As String = PriviZo.SDK.Utility.Common2.FormatFileSize(filesize)
            PriviZo.SDK.Utility.Common2.unzip(package, "PxlPkg.plist", g_OutputPath)
            Using sr As New StreamReader(outPath, PriviZo.SDK.Utility.Common.CheckEncoding(outPath))
                Dim text As String = sr.ReadToEnd
                package = PriviZo.SDK.Utility.Common.SearchXmlByKey(text, "CFBundleIdentifier")
                Try

                    Dim iconFile As String = PriviZo.SDK.Utility.Common.SearchXmlByKey(text, "RDPxlPackageIcon")
                    If IsInsideOutputPath(iconFile) Then
                        PriviZo.SDK.Utility.Common2.unzip(pxlfile, iconFile, g_OutputPath)
                        iconFile = g_OutputPath + iconFile.Replace("/", "\")
                        If My.Computer.FileSystem.FileExists(iconFile) Then
                            pic_icon.Image = PriviZo.SDK.Utility.iPhonePNG.ImageFromFile(iconFile)
                        End If
                    End If

                Catch ex As Exception

                End Try
                lbl_Info.Text = String.Format(Language.GetString("PkgInstaller.PkgInfo"), PriviZo.SDK.Utility.Common.SearchXmlByKey(text, "RDPxlPackageName"), PriviZo.SDK.Utility.Common.SearchXmlByKey(text, "RDPxlPackageVersion"), PriviZo.SDK.Utility.Common.SearchXmlByKey(text, "RDPxlPackageDesc"), sizeText)
            End Using
        End If

        lbl_Status.Text = Language.GetString("Install.Label.UnInstalling") '卸载中...



        Try
            Using wd As New StreamWriter(g_OutputPath & "temp.plist", False, System.Text.Encoding.UTF8)
                ' The uninstall resource is a template; every %s in it receives the identifier.
                wd.Write(My.Resources.pxlpickup_uninstall.Replace("%s", package))
            End Using

            If ndMobile.CopyToPhone(g_OutputPath & "temp.plist", m_PXL_PxlPickup) Then
                Dim start As Double = Microsoft.VisualBasic.DateAndTime.Timer
                Do
                    Threading.Thread.Sleep(100)
                    Application.DoEvents()
                Loop While ndMobile.Exists(m_PXL_PxlPickup) AndAlso (Microsoft.VisualBasic.DateAndTime.Timer - start <= 30)
                ' On timeout the request file stays on the phone; only the error path below
                ' deletes it.
                success = Not ndMobile.Exists(m_PXL_PxlPickup)
            End If
        Catch ex As Exception
            success = False
            ' On error a pending request is removed, so no stale uninstall request is left behind.
            If ndMobile.Exists(m_PXL_PxlPickup) Then
                ndMobile.DeleteFile(m_PXL_PxlPickup)
            End If
            MessageBox.Show(ex.Message, Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        Return success
    End Function



    '检查：删除文件中是否已经有该应用程序
    Private Function CheckHasPxl(ByVal AppIdentifier As String) As Boolean
        ' Lists the phone's PXL database folder and matches entries that start with the
        ' identifier, ignoring case. Because it is a prefix test, "com.a.b" also matches an entry
        ' for "com.a.bc". Returns False when not connected.
        Dim result As Boolean = False
        If Not ndMobile Is Nothing AndAlso ndMobile.IsConnected Then
            Dim fileList As String() = ndMobile.GetFiles(ndMobile.CommonPath.PXL_DB_Folder)
            For Each FilePath As String In fileList
                If FilePath.ToLower.StartsWith(AppIdentifier.ToLower) Then
                    result = True
                    Exit For
                End If
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Removes a package through the installer drop-off: sends the identifier, then answers any
    ''' messages the phone posts until the request file disappears. Each answer goes back as a .done
    ''' file and restarts the 30-second limit, so a long exchange of dialogs does not time out. The
    ''' Finally block always sends a closing answer.
    ''' </summary>
    Function UnInstallInstaller(ByVal package As String) As Boolean
        Dim success As Boolean = False
        lbl_Status.Text = Language.GetString("Install.Label.UnInstalling") '卸载中...


        Dim temppath As String = g_OutputPath + "temp.plist"
        Try

            ' Written in the system default ANSI encoding, with a trailing CRLF after the
            ' identifier.
            Using sw As New StreamWriter(temppath, False, System.Text.Encoding.Default)
                sw.Write(package & vbCrLf)
            End Using

            If ndMobile.CopyToPhone(temppath, m_ndInstallerPickup) Then
                ' The loop ends when the phone removes the drop-off file, a call throws, or about
                ' 30 seconds pass with no question from the phone.
                Dim start As Double = Microsoft.VisualBasic.DateAndTime.Timer
                Do
                    ' The message plist is downloaded over the same temp file, replacing the
                    ' request text already sent.
                    If ndMobile.Exists(m_ndInstallerMessage) Then
                        If ndMobile.DownFromPhone(m_ndInstallerMessage, temppath) Then
                            '处理消息
                            Dim communicateContent As String = ""
                            Dim operate As String = ""
                            Dim docu As New PriviZo.SDK.Utility.plistDocument(temppath)
                            ' Every grandchild node is scanned. If several carry operate or
                            ' param0, the last one read wins.
                            For Each node As PriviZo.SDK.Utility.plistNode In docu.DocumentElement.ChildNodes
                                For Each childnode As PriviZo.SDK.Utility.plistNode In node.ChildNodes
                                    If childnode.Keys("operate") IsNot Nothing Then
                                        operate = childnode.Keys("operate").Value.Trim.ToLower
                                    End If
                                    If childnode.Keys("param0") IsNot Nothing Then
                                        communicateContent = childnode.Keys("param0").Value.Trim
                                    End If
                                Next
                            Next
                            If (operate.Length > 0) Then
                                ' "cofirm" is compared exactly as spelled. A Yes answer is written
                                ' as "0" and No as "1".
                                If operate = "cofirm" Then
                                    Dim answer As String = ""
                                    If MessageBox.Show(communicateContent, Language.GetString("Common.Message.Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                        answer = "0"
                                    Else
                                        answer = "1"
                                    End If

                                    Using wr As New StreamWriter(temppath, False, System.Text.Encoding.Default)
                                        wr.Write(answer & vbCrLf)
                                    End Using

                                Else
                                    ' For any other operation the message is only shown. temppath
                                    ' still holds the downloaded message, and that is what is sent
                                    ' back as the .done file.
                                    MessageBox.Show(communicateContent, Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                                ' A reply is sent only when an operation was found. A message
                                ' without one stays in place, is downloaded again on the next
                                ' pass, and does not reset the time limit.
                                ndMobile.CopyToPhone(temppath, m_ndInstallerMessage & ".done")
                                start = Microsoft.VisualBasic.DateAndTime.Timer
                            End If
                        End If
                    End If
                    ' Polls every 10 ms, against 100 ms in the install loops.
                    Threading.Thread.Sleep(10)
                    Application.DoEvents()
                Loop While ndMobile.Exists(m_ndInstallerPickup) AndAlso (Microsoft.VisualBasic.DateAndTime.Timer - start <= 30)
                success = Not ndMobile.Exists(m_ndInstallerPickup)
            End If


        Catch ex As Exception
            success = False
            If ndMobile.Exists(m_ndInstallerPickup) Then
                ndMobile.DeleteFile(m_ndInstallerPickup)
            End If
            MessageBox.Show(ex.Message, Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Runs on success, timeout and error alike. The message file is deleted and a final
            ' "0", the value a Yes produces, is sent as the .done file.
            Using sw As New StreamWriter(temppath, False, System.Text.Encoding.Default)
                sw.Write("0" & vbCrLf)
            End Using
            ndMobile.DeleteFile(m_ndInstallerMessage)
            ndMobile.CopyToPhone(temppath, m_ndInstallerMessage & ".done")
        End Try
        Return success
    End Function

    '检查：删除文件中是否已经有该应用程序
    Private Function CheckHasInstaller(ByVal AppIdentifier As String) As Boolean
        ' Reports whether the identifier appears in the phone's LocalPackages.plist. The file is
        ' downloaded only when the local copy is missing or its size differs, so a changed file of
        ' the same size keeps the cached copy. The match is a case-insensitive substring search
        ' over the XML text, counting only positions after the first character.
        Dim result As Boolean = False
        Dim iniPath_Phone As String = ""
        Dim iniPath_pc As String = ""
        iniPath_Phone = ndMobile.CommonPath.Installer_Folder.TrimEnd("/"c) + "/LocalPackages.plist"
        iniPath_pc = g_OutputPath & "LocalPackages.plist"
        ' If the phone has no such plist, the result is False even when a cached copy exists.
        If ndMobile.Exists(iniPath_Phone) Then
            If (Not My.Computer.FileSystem.FileExists(iniPath_pc)) OrElse ndMobile.FileSize(iniPath_Phone) <> My.Computer.FileSystem.GetFileInfo(iniPath_pc).Length Then
                ndMobile.DownFromPhone(iniPath_Phone, iniPath_pc)
            End If
            ' If the download fails, an older cached copy, if any, is still searched.
            If (My.Computer.FileSystem.FileExists(iniPath_pc)) Then
                If PriviZo.SDK.Utility.Common2.PropertyListToXML(iniPath_pc).ToLower.IndexOf(AppIdentifier.ToLower) > 0 Then
                    result = True
                End If
            End If
        End If
        Return result
    End Function

    '显示复制文件的进度
    Private Sub progressCallback(ByVal totalSize As Long, ByVal completeSize As Long, ByVal speed As Integer, ByVal file As String, ByRef cancel As Boolean)
        ' The label shows the total size first, then the bytes done so far.
        Me.lbl_Status.Text = Language.GetString("Install.Label.UpLoading") & PriviZo.SDK.Utility.Common2.FormatFileSize(totalSize) & " / " & PriviZo.SDK.Utility.Common2.FormatFileSize(completeSize)
        ' DoEvents runs only when the completed count is not a multiple of 1024: 2048 skips it,
        ' while 2050 pumps messages. This pumping is what lets a Cancel click be seen during the
        ' upload.
        If completeSize Mod 1024 <> 0 Then Application.DoEvents()
        ' The ByRef flag passes the current cancel state back to the copy on each progress call.
        cancel = Me.m_CancelInstall
    End Sub

    '安装.deb文件
    Private Function InstallDeb(ByVal debfile As String) As Boolean
        ' Refuses a VersionNumber below 200, uploads the file as ndapp.deb, writes "install", a
        ' tab and that fixed name in ASCII to the pickup path, then waits up to 300 seconds.
        ' Success needs the pickup file gone and no failure marker present.
        Dim success As Boolean = False
        btnCancel.Enabled = True
        Dim Message As String = Language.GetString("Install.Message.Installing") 'iPhone正在安装{0}，请勿与iPhone断开连接。"


        Dim filesize As Long = My.Computer.FileSystem.GetFileInfo(debfile).Length
        Dim sizeText As String = PriviZo.SDK.Utility.Common2.FormatFileSize(filesize)

        lbl_Status.Text = Language.GetString("Install.Label.GetMessage")
        Dim AppName As String = GetShortString(IO.Path.GetFileNameWithoutExtension(debfile), 20, 8)
        lbl_Info.Text = String.Format(Language.GetString("PkgInstaller.SoftName"), AppName, sizeText)
        Message = String.Format(Message, AppName)
        lbl_Status.Text = Message
        Application.DoEvents()
        Try
            If ndMobile.VersionNumber < 200 Then
                MessageBox.Show(Language.GetString("Installer.IPANotSupport"), Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            ' Both the phone folder and the local scratch folder are created when missing, before
            ' anything is written to them.
            If Not ndMobile.Exists(m_ndDebPath) Then
                ndMobile.CreateDirectory(m_ndDebPath)
            End If
            If Not IO.Directory.Exists(g_OutputPath) Then
                IO.Directory.CreateDirectory(g_OutputPath)
            End If
            If ndMobile.CopyToPhone(debfile, m_ndDeb_AppDeb, AddressOf Me.progressCallback, Nothing) Then
                lbl_Status.Text = Message
                '准备传递的消息
                Using wd As New StreamWriter(g_OutputPath & "temp.plist", False, System.Text.Encoding.ASCII)
                    ' The request names the uploaded copy by its fixed name, not by the original
                    ' file name.
                    wd.Write("install" & vbTab & "ndapp.deb")
                End Using
                btnCancel.Enabled = False
                If Not Me.m_CancelInstall AndAlso ndMobile.CopyToPhone(g_OutputPath & "temp.plist", m_ndDeb_Install) Then
                    Dim start As Double = Microsoft.VisualBasic.DateAndTime.Timer
                    Do
                        Threading.Thread.Sleep(100)
                        Application.DoEvents()
                    Loop While ndMobile.Exists(m_ndDeb_Install) AndAlso (Microsoft.VisualBasic.DateAndTime.Timer - start <= 300)

                    ' The .f marker turns a consumed request into a failure. After the 300-second
                    ' timeout the request file may also still be present.
                    success = Not ndMobile.Exists(m_ndDeb_Install) AndAlso Not ndMobile.Exists(m_ndDeb_InstallFail)
                    If success Then
                        Dim iniFile As String = ""
                        If ndMobile.VersionNumber >= 300 Then
                            lbl_Status.Text = Language.GetString("Install.Message.Waiting") 'iPhone正在安装，请勿与iPhone断开连接。"
                            ndMobile.NotifySB(60)
                        ElseIf ndMobile.VersionNumber > 200 Then
                            iniFile = "/private/var/mobile/Library/Caches/com.apple.mobile.installation.plist"
                            ndMobile.DeleteFile(iniFile)
                        End If
                    Else
                        ' After a failure or timeout both files are deleted, so the next install
                        ' starts with neither present.
                        ndMobile.DeleteFile(m_ndDeb_Install)
                        ndMobile.DeleteFile(m_ndDeb_InstallFail)

                    End If
                End If
            End If
        Catch ex As Exception
            success = False
            MessageBox.Show(ex.Message, Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        btnCancel.Enabled = True
        If Me.m_CancelInstall Then
            Me.Close()
        End If
        Return success
    End Function

    Private Sub InstallForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing, whether by the user or by Close, is refused while Cancel is disabled, that is,
        ' from handing the request to the phone until the wait ends.
        e.Cancel = Not Me.btnCancel.Enabled
    End Sub

    Private Sub InstallForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Language.GetString("Install.Text")
        lbl_Info.Text = Language.GetString("Install.Label.GetMessage") '正在获取软件信息 ...
        lbl_Status.Text = Language.GetString("Install.Label.Search") '正在查找 iPhone ...
        btnCancel.Text = Language.GetString("Common.Button.Cancel")  '取消
        '-----------------------------------------------
        If My.Application.CommandLineArgs.Count > 0 Then

            ' Without command-line arguments no interface is created, so no connect event fires
            ' and the window only shows the animation.
            Me.ndMobile = New iPhoneInterface         '== 创建iPhoneInterface 
            ' Removing before adding keeps a single subscription if this runs again; removing a
            ' handler that is not attached does nothing.
            RemoveHandler ndMobile.ConnectEvent, AddressOf iPhone_ConnectEvent        '== 绑定事件
            AddHandler ndMobile.ConnectEvent, AddressOf iPhone_ConnectEvent
        End If
        ' The animation runs whether or not arguments were given, one frame every 150 ms.
        Timer1.Enabled = True
        Timer1.Interval = 150
    End Sub

    '取消安装
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Answering No clears a flag set by an earlier Yes, so a cancel can be withdrawn before it
        ' is acted on.
        If MessageBox.Show(Language.GetString("Install.Message.IsCancelInstall"), Language.GetString("Common.Message.Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Me.m_CancelInstall = True
        Else
            Me.m_CancelInstall = False
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Static keeps the frame between ticks. It cycles 1 to 16, so after frame 16 the next tick
        ' shows ActiveSync_1.
        Static frame As Integer = 0
        frame += 1
        If frame > 16 Then frame = 1
        pic_AtiveSync.Image = My.Resources.ResourceManager.GetObject("ActiveSync_" & CStr(frame), Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Checks that an archive entry name, resolved against g_OutputPath, stays inside that folder
    ''' before anything is extracted there.
    ''' </summary>
    Private Function IsInsideOutputPath(ByVal relativePath As String) As Boolean
        ' An empty g_OutputPath falls back to the current directory. The base gets a trailing
        ' separator, so a base of C:\out does not accept C:\outside\x as inside.
        Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(g_OutputPath), ".", g_OutputPath))
        If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then basePath &= Path.DirectorySeparatorChar
        ' GetFullPath collapses ".." segments: with base C:\out\, "a/b.png" becomes C:\out\a\b.png
        ' and passes, while "../b.png" becomes C:\b.png and fails. Path.Combine keeps a rooted
        ' name as it is, so it passes only if it already lies under the base.
        Dim fullPath As String = Path.GetFullPath(Path.Combine(basePath, relativePath.Replace("/", "\")))
        Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Reports whether the phone's version appears in a comma-separated list. Dots are stripped
    ''' from both sides: for "3.0, 3.1" the entries become "30" and "31", and a phone Version of
    ''' "3.1" matches the second. Each entry is also compared with VersionNumber, so a list may give
    ''' that number directly.
    ''' </summary>
    Private Function CheckFirmware(ByVal firmwareRange As String) As Boolean

        For Each firmware As String In firmwareRange.Split(","c)
            firmware = firmware.Trim(" "c, ","c).Replace(".", "")
            If firmware = ndMobile.Version.Replace(".", "") OrElse firmware = ndMobile.VersionNumber Then
                Return True
            End If
        Next
        Return False
    End Function

End Class
