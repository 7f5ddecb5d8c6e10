Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports ICSharpCode.SharpZipLib.Zip
Imports PkgInstaller
Imports PriviZo.Mobile.iPhone

Namespace PkgInstallerTests

    ''' <summary>
    ''' PkgInstaller's forms and module run against the phone stand-in in a fresh phone folder.
    ''' </summary>
    Public Class PkgInstallerTests
        Implements IDisposable

        ''' <summary>
        ''' Bundle identifier written into each test pxl; it is also expected in the uninstall plist
        ''' and the phone's DB plist name.
        ''' </summary>
        Private Const AppId As String = "privizo.mobile.iphone.pandareader"
        Private Const PxlPickup As String = "private/var/root/Media/PXL/Dropoff/PxlPickup"
        Private Const AppPxl As String = "private/var/root/Media/PXL/Dropoff/ndapp.pxl"
        ''' <summary>
        ''' A new folder per test instance, so that each test starts with an empty phone folder.
        ''' </summary>
        Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "pkgtest" & Guid.NewGuid.ToString("N"))
        Private ReadOnly m_Phone As String = Path.Combine(m_Dir, "phone")
        Private ReadOnly m_Form As InstallForm

        ''' <summary>
        ''' A shared constructor runs before the first instance is created, so the registry path is
        ''' set before any test touches Registry.
        ''' </summary>
        Shared Sub New()
            ' Mono keeps HKEY_CLASSES_ROOT in its machine store; the tests use their own.
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "pkgtest-registry"))
        End Sub

        Public Sub New()
            ' The phone folder and PRIVIZO_PHONE_ROOT are set up before the form and the
            ' replacement iPhoneInterface are created.
            Directory.CreateDirectory(m_Phone)
            Environment.SetEnvironmentVariable("PRIVIZO_PHONE_ROOT", m_Phone)
            m_Form = New InstallForm()
            SetField("ndMobile", New iPhoneInterface())
        End Sub

        ''' <summary>
        ''' Clears both phone variables so that a later test starts without a forced root or
        ''' firmware version, then deletes the test's folders.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("PRIVIZO_PHONE_ROOT", Nothing)
            Environment.SetEnvironmentVariable("PRIVIZO_PHONE_VERSION", Nothing)
            m_Form.Dispose()
            Directory.Delete(m_Dir, True)
        End Sub

        <Fact>
        Public Sub Register_WritesBothFileTypesWithTheirVerbs()
            Try
                ' Registration is expected to show no message box; the Finally block removes the
                ' keys again so that they cannot leak into other tests.
                Answering(Sub() m_Form.RegisterPxlFile(False))
                ' Each extension's default value names its file type, and PxlPackage File's shell
                ' key defaults to the "view" verb.
                Assert.Equal("PxlPackage File", Registry.ClassesRoot.OpenSubKey(".pxl").GetValue(""))
                Assert.Equal("DebPackage File", Registry.ClassesRoot.OpenSubKey(".deb").GetValue(""))
                Assert.Equal("view", Registry.ClassesRoot.OpenSubKey("PxlPackage File\shell").GetValue(""))
                ' The verb commands end with the switch and the quoted file argument, "%1".
                Assert.EndsWith(" /view ""%1""", CStr(Registry.ClassesRoot.OpenSubKey("DebPackage File\shell\view\command").GetValue("")))
                Assert.EndsWith(" /uninstall ""%1""", CStr(Registry.ClassesRoot.OpenSubKey("PxlPackage File\shell\uninstall\command").GetValue("")))
            Finally
                Answering(AddressOf m_Form.ClearRegisterPxlFile)
            End Try
        End Sub

        <Fact>
        Public Sub Clear_RemovesWhatRegisterWrote()
            Answering(Sub() m_Form.RegisterPxlFile(False))
            ' After clearing, none of the four keys written by RegisterPxlFile remains.
            Answering(AddressOf m_Form.ClearRegisterPxlFile)
            For Each key As String In {".pxl", ".deb", "PxlPackage File", "DebPackage File"}
                Assert.Null(Registry.ClassesRoot.OpenSubKey(key))
            Next
        End Sub

        <Fact>
        Public Sub View_ShowsThePackageAndItsIcon()
            Dim pxl As String = MakePxl("")
            Using view As New PkgInfoForm()
                ' ViewInfo fills the label from the plist's name, version and description plus the
                ' formatted file size, and loads the 8-pixel icon named by RDPxlPackageIcon.
                Invoke(view, "ViewInfo", pxl)
                Assert.Equal(String.Format(Language.GetString("PkgInstaller.PkgInfo"), "Reader", "2.1", "Reads books",
                                           PriviZo.SDK.Utility.Common2.FormatFileSize(New FileInfo(pxl).Length)), view.lbl_Info.Text)
                Assert.Equal(8, view.pic_icon.Image.Width)

                Invoke(view, "ViewInfo", MakeDeb())
                ' For a deb, the label starts with the file name without its extension, "tool".
                Assert.StartsWith(String.Format(Language.GetString("PkgInstaller.SoftName"), "tool", ""), view.lbl_Info.Text)
            End Using
        End Sub

        <Fact>
        Public Sub InstallPxl_UploadsDropsThePickupAndWritesTheChannel()
            ' A chlinfo file next to the test binaries supplies channel 77, which the install is
            ' expected to copy into the app's chlinfo.ini.
            Dim chlinfo As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "chlinfo")
            File.WriteAllText(chlinfo, "[main]" & vbCrLf & "chl=77" & vbCrLf)
            Try
                ' The firmware list "3.0, 3.1.2" is expected to pass without any message box.
                Assert.True(Run("InstallPxl", MakePxl("3.0, 3.1.2")))
                Assert.True(File.Exists(OnPhone(AppPxl)))
                Assert.False(File.Exists(OnPhone(PxlPickup)))
                Assert.Contains("chl=77", File.ReadAllText(OnPhone("Applications/PandaReader.app/chlinfo.ini")))
            Finally
                File.Delete(chlinfo)
            End Try
        End Sub

        <Fact>
        Public Sub InstallDeb_UploadsAndTheDebDaemonTakesThePickup()
            Assert.True(Run("InstallDeb", MakeDeb()))
            ' MakeDeb writes 5008 bytes, so the full file must arrive on the phone.
            Assert.Equal(5008, New FileInfo(OnPhone("private/var/root/Media/ndDaemon/deb/ndapp.deb")).Length)
            Assert.False(File.Exists(OnPhone("private/var/root/Media/ndDaemon/deb/debpickup")))
        End Sub

        <Fact>
        Public Sub UninstallPxl_DropsThePickupForTheBundle()
            Assert.True(Run("UnInstallPxl", MakePxl("")))
            ' The uninstall request is the resource template with %s replaced by the bundle
            ' identifier, written to temp.plist in the work folder.
            Assert.Equal(Global.PkgInstaller.My.Resources.ResourceManager.GetString("pxlpickup_uninstall").Replace("%s", AppId),
                         File.ReadAllText(PublicModule.g_OutputPath & "temp.plist"))
            Assert.False(File.Exists(OnPhone(PxlPickup)))
        End Sub

        <Fact>
        Public Sub InstallPxl_CancelledUploadLeavesNothingOnThePhone()
            ' With cancel set before the run, the job returns False and nothing is uploaded.
            SetField("m_CancelInstall", True)
            Assert.False(Run("InstallPxl", MakePxl("")))
            Assert.False(File.Exists(OnPhone(AppPxl)))
            Assert.False(File.Exists(OnPhone(PxlPickup)))

            ' Cancel confirmed after the upload, while the older copy is being removed: no install request.
            SetField("m_CancelInstall", False)
            ' An existing DB plist for the bundle gives the install an older copy to remove after
            ' the upload.
            Directory.CreateDirectory(OnPhone("private/var/root/Media/PXL/DB"))
            File.WriteAllText(OnPhone("private/var/root/Media/PXL/DB/" & AppId & ".plist"), "")
            ' Polls every 100 ms until the uploaded pxl appears, then clicks Cancel once; Run
            ' answers the one box that follows with Yes.
            Using click As New Timer With {.Interval = 100}
                AddHandler click.Tick, Sub()
                                           If Not File.Exists(OnPhone(AppPxl)) Then Return
                                           click.Stop()
                                           Invoke(m_Form, "btnCancel_Click", Nothing, EventArgs.Empty)
                                       End Sub
                click.Start()
                Assert.False(Run("InstallPxl", MakePxl(""), DialogResult.Yes, 1))
            End Using
            Assert.False(File.Exists(OnPhone(PxlPickup)))
        End Sub

        <Fact>
        Public Sub Install_OtherFirmwareIsRefused()
            ' The package names another firmware and the user answers No.
            Assert.False(Run("InstallPxl", MakePxl("1.1.3"), DialogResult.No, 1))
            Assert.False(File.Exists(OnPhone(AppPxl)))

            ' A deb on a phone older than 2.0 is refused outright.
            Environment.SetEnvironmentVariable("PRIVIZO_PHONE_VERSION", "1.1.3")
            ' A single box is answered with OK, and the deb folder is never created.
            Assert.False(Run("InstallDeb", MakeDeb(), DialogResult.OK, 1))
            Assert.False(Directory.Exists(OnPhone("private/var/root/Media/ndDaemon/deb")))
        End Sub

        <Fact>
        Public Sub GetSoftType_OnlyDebIsDeb()
            ' The extension is compared without regard to case; any other extension, including
            ' .ipa, counts as Pxl.
            Assert.Equal(enmSoftType.deb, GetSoftType("/tmp/A.DEB"))
            Assert.Equal(enmSoftType.Pxl, GetSoftType("/tmp/a.pxl"))
            Assert.Equal(enmSoftType.Pxl, GetSoftType("/tmp/a.ipa"))
        End Sub

        <Fact>
        Public Sub GetShortString_KeepsHeadAndTailWithinMaxLength()
            ' For 20 letters with a limit of 10 and a tail of 3: "rst" plus "..." uses 6, leaving
            ' the head "abcd", 4 + 3 + 3 = 10.
            Assert.Equal("abcd...rst", GetShortString("abcdefghijklmnopqrst", 10, 3))
            ' Surrounding spaces are trimmed, and the 5 letters that remain fit within 10, so they
            ' come back unchanged.
            Assert.Equal("short", GetShortString("  short ", 10, 3))
        End Sub

        <Fact>
        Public Sub CheckFirmware_MatchesVersionOrVersionNumber()
            Environment.SetEnvironmentVariable("PRIVIZO_PHONE_VERSION", "2.2")
            ' Phone version 2.2 matches the package firmware "2.2.0".
            Assert.True(CBool(Invoke(m_Form, "CheckFirmware", "2.2.0")))
        End Sub

        <Fact>
        Public Sub IsInsideOutputPath_RefusesEntriesThatLeaveTheWorkFolder()
            ' The sibling's name starts with the work folder's name, so its path has the work
            ' folder's path as a text prefix, yet it must still be refused.
            Dim sibling As String = Path.GetFileName(PublicModule.g_OutputPath.TrimEnd("\"c)) & "2"
            Assert.True(CBool(Invoke(m_Form, "IsInsideOutputPath", "Res/icon.png")))
            Assert.False(CBool(Invoke(m_Form, "IsInsideOutputPath", "../icon.png")))
            Assert.False(CBool(Invoke(m_Form, "IsInsideOutputPath", "Res/../../" & sibling & "/icon.png")))
        End Sub

#Region " helpers "

        ''' <summary>Runs one of InstallForm's jobs on file through Answering.</summary>
        Private Function Run(ByVal job As String, ByVal file As String, Optional ByVal answer As DialogResult = DialogResult.OK, Optional ByVal boxes As Integer = 0) As Boolean
            Dim result As Boolean
            ' The lambda stores the job's result in a local, because Answering takes an Action.
            Answering(Sub() result = CBool(Invoke(m_Form, job, file)), answer, boxes)
            Return result
        End Function

        ''' <summary>
        ''' Runs action, answering each message box it shows with answer (so a failing job cannot
        ''' hang the run), and checks how many boxes it showed.
        ''' </summary>
        Private Shared Sub Answering(ByVal action As Action, Optional ByVal answer As DialogResult = DialogResult.OK, Optional ByVal boxes As Integer = 0)
            Dim shown As Integer = 0
            ' WinForms timer ticks reach this thread only while a message loop runs, such as a
            ' modal box's loop inside action.
            Using timer As New Timer With {.Interval = 200}
                AddHandler timer.Tick, Sub()
                                           ' The list is copied first, because setting
                                           ' DialogResult closes the box and changes OpenForms.
                                           For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                               If box.Modal Then
                                                   shown += 1
                                                   box.DialogResult = answer
                                               End If
                                           Next
                                       End Sub
                timer.Start()
                action()
            End Using
            ' The count of modal boxes answered must equal boxes; the default of 0 means the
            ' action must show none.
            Assert.Equal(boxes, shown)
        End Sub

        Private Function OnPhone(ByVal phonePath As String) As String
            Return Path.Combine(m_Phone, phonePath)
        End Function

        Private Function MakePxl(ByVal firmware As String) As String
            Dim file As String = Path.Combine(m_Dir, "reader.pxl")
            ' The plist gives the bundle identifier, name, version, description, icon path and
            ' firmware under the keys the installer reads.
            Dim plist As String = "<plist><dict><key>CFBundleIdentifier</key><string>" & AppId & "</string>" &
                "<key>RDPxlPackageName</key><string>Reader</string><key>RDPxlPackageVersion</key><string>2.1</string>" &
                "<key>RDPxlPackageDesc</key><string>Reads books</string><key>RDPxlPackageIcon</key><string>Res/icon.png</string>" &
                "<key>RDPxlPackageFireware</key><string>" & firmware & "</string></dict></plist>"
            Dim icon As New MemoryStream()
            Using bmp As New Bitmap(8, 8)
                bmp.Save(icon, Imaging.ImageFormat.Png)
            End Using
            Using zip As New ZipOutputStream(IO.File.Create(file))
                For Each entry As KeyValuePair(Of String, Byte()) In New Dictionary(Of String, Byte()) From {
                        {"PxlPkg.plist", Text.Encoding.UTF8.GetBytes(plist)}, {"Res/icon.png", icon.ToArray()}, {"app.bin", New Byte(200000) {}}}
                    zip.PutNextEntry(New ZipEntry(entry.Key))
                    zip.Write(entry.Value, 0, entry.Value.Length)
                Next
            End Using
            Return file
        End Function

        Private Function MakeDeb() As String
            Dim file As String = Path.Combine(m_Dir, "tool.deb")
            ' New Byte(5007) holds 5008 bytes, the length checked after upload.
            IO.File.WriteAllBytes(file, New Byte(5007) {})
            Return file
        End Function

        Private Shared Function Invoke(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
            ' Calls a non-public instance method by name; args are passed as given, so event
            ' handlers take (sender, e).
            Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
        End Function

        Private Sub SetField(ByVal name As String, ByVal value As Object)
            ' Sets a non-public InstallForm field, used to swap the phone interface and to preset
            ' the cancel flag.
            GetType(InstallForm).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(m_Form, value)
        End Sub

#End Region

    End Class
End Namespace
