' Provides localized UI strings from a key=value text resource that is loaded into a module-level
' Collection the first time a string is requested. GetString and Contains both trigger
' LoadLanguagePack when the table is still Nothing, so nothing needs to be initialized in advance.
' The language text is picked by the current culture, with a fallback by installed UI culture.
Imports Microsoft.VisualBasic

Public Module Language
    Private mcolLanguage As Collection = Nothing

    Public Function GetString(ByVal sKey As String) As String
        Dim sText As String = ""
        Try
            ' Once a load has been attempted, the Collection is no longer Nothing, so a load that
            ' failed partway keeps its partial table and is never retried.
            If mcolLanguage Is Nothing Then LoadLanguagePack()

            ' Lowercasing matches the form in which LoadLanguagePack stores keys, e.g.
            ' "Common.Button.Close" is looked up as "common.button.close".
            sKey = sKey.ToLower()
            If mcolLanguage.Contains(sKey) Then
                sText = mcolLanguage(sKey).ToString().Replace("\r\n", vbCrLf).Replace("\r", vbCrLf).Replace("\n", vbCrLf)
            Else
                ' A missing key gives an empty string instead of an error, so callers show blank
                ' text.
                sText = ""
            End If
        Catch ex As Exception
            sText = ""
        End Try

        Return sText
    End Function

    ''' <summary>
    ''' Key must already be lowercase to match. The table is loaded on first use, as in GetString.
    ''' </summary>
    Public Function Contains(ByVal Key As String) As Boolean
        If mcolLanguage Is Nothing Then LoadLanguagePack()
        Return mcolLanguage.Contains(Key)
    End Function

    Private Function LoadLanguagePack() As Boolean
        Dim loaded As Boolean = False
        Dim line As String = Nothing
        Dim linekey As String = ""
        Dim linevalue As String = ""
        Dim offset As Integer = 0

        Try
            line = Nothing
            linekey = ""
            linevalue = ""
            offset = 0
            ' The Collection is created before parsing, so entries added before an exception stay
            ' available.
            mcolLanguage = New Microsoft.VisualBasic.Collection

            ' A resource named exactly after the culture (e.g. "fr-FR") wins; otherwise zh-CN maps
            ' to zh_CN, any other "zh-" culture to zh_TW, and everything else to en_US.
            Dim language As String = My.Resources.ResourceManager.GetString(System.Globalization.CultureInfo.CurrentCulture.Name)
            If language Is Nothing Then
                If My.Computer.Info.InstalledUICulture.Name = "zh-CN" Then
                    language = My.Resources.zh_CN
                ElseIf My.Computer.Info.InstalledUICulture.Name.StartsWith("zh-") Then
                    language = My.Resources.zh_TW
                Else
                    language = My.Resources.en_US
                End If
            End If

            Using objReader As New System.IO.StringReader(language)
                Do
                    line = objReader.ReadLine()
                    If Not line Is Nothing Then

                        ' Tabs are removed from the whole line, values included, not just the
                        ' ends.
                        line = line.Trim().Replace(vbTab, "")
                        ' Blank lines and lines starting with ', ; or / are comments and are
                        ' skipped.
                        If line.Length = 0 OrElse Left(line, 1) = "'" OrElse Left(line, 1) = ";" OrElse Left(line, 1) = "/" Then
                        ElseIf line.Length > 0 Then
                            ' Only the first "=" splits the line, so values may contain "="; lines
                            ' without one are ignored.
                            offset = InStr(line, "=")
                            If offset > 0 Then
                                linekey = Left(line, offset - 1).ToLower().Trim()
                                linevalue = LTrim(Mid(line, offset + 1))

                                'this is to replace the \n and \r
                                linevalue = linevalue.Replace("\r\n", vbCrLf)
                                linevalue = linevalue.Replace("\r", vbCrLf)
                                linevalue = linevalue.Replace("\n", vbCrLf)

                                ' The first definition of a key wins; later duplicates are
                                ' dropped, since Collection.Add would throw on them.
                                If mcolLanguage.Contains(linekey) = False Then
                                    mcolLanguage.Add(linevalue, linekey)
                                End If
                            End If
                        End If
                    End If
                Loop Until line Is Nothing
            End Using

            loaded = True
        Catch ex As Exception
            loaded = False
        End Try

        Return loaded
    End Function
End Module
