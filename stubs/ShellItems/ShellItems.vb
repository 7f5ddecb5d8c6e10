' Stand-in for the Windows shell items (CShItem, SystemImageListManager, TVDragWrapper): a shell
' item is a folder of the file system; "My Computer" holds the drives.
Imports System.IO

Namespace Global.PriviZo

    Public Class CShItem

        Private m_Path As String
        Private m_Name As String

        ''' <summary>
        ''' A special folder (its number is the shell's CSIDL); one with no folder here, such as
        ''' My Computer (or a number .NET does not name), lists the drives.
        ''' </summary>
        Public Sub New(ByVal folder As Environment.SpecialFolder)
            m_Path = If([Enum].IsDefined(GetType(Environment.SpecialFolder), folder), Environment.GetFolderPath(folder), "")
            m_Name = If(m_Path = "", folder.ToString(), System.IO.Path.GetFileName(m_Path.TrimEnd(System.IO.Path.DirectorySeparatorChar)))
        End Sub

        Public Sub New(ByVal folderPath As String)
            m_Path = folderPath
            m_Name = System.IO.Path.GetFileName(folderPath.TrimEnd(System.IO.Path.DirectorySeparatorChar))
            If m_Name = "" Then m_Name = folderPath
        End Sub

        ''' <summary>
        ''' The folder's path; "" for My Computer.
        ''' </summary>
        Public ReadOnly Property Path() As String
            Get
                Return m_Path
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Return m_Name
            End Get
        End Property

        Public ReadOnly Property HasSubFolders() As Boolean
            Get
                If m_Path = "" Then Return True
                Try
                    Return Directory.EnumerateDirectories(m_Path).Any()
                Catch ex As Exception
                    Return False
                End Try
            End Get
        End Property

        ''' <summary>
        ''' The sub folders sorted by name (the drives for My Computer); a folder that cannot be
        ''' read has none.
        ''' </summary>
        Public Function GetDirectories(ByVal showHidden As Boolean) As ArrayList
            Dim list As New ArrayList
            If m_Path = "" Then
                For Each drive As String In Directory.GetLogicalDrives()
                    list.Add(New CShItem(drive))
                Next
                Return list
            End If
            Try
                For Each d As DirectoryInfo In New DirectoryInfo(m_Path).GetDirectories().OrderBy(Function(x) x.Name, StringComparer.OrdinalIgnoreCase)
                    If showHidden OrElse (d.Attributes And FileAttributes.Hidden) = 0 Then list.Add(New CShItem(d.FullName))
                Next
            Catch ex As Exception
            End Try
            Return list
        End Function

    End Class

    ''' <summary>
    ''' The shell's icon list, here a closed and an open folder.
    ''' </summary>
    Public Class SystemImageListManager

        Private Shared m_List As ImageList

        Public Shared Sub SetTreeViewImageList(ByVal tree As TreeView, ByVal forStateImages As Boolean)
            If m_List Is Nothing Then
                m_List = New ImageList()
                m_List.ColorDepth = ColorDepth.Depth32Bit
                m_List.Images.Add(Folder(Color.Goldenrod))
                m_List.Images.Add(Folder(Color.Khaki))
            End If
            If forStateImages Then tree.StateImageList = m_List Else tree.ImageList = m_List
        End Sub

        Public Shared Function GetIconIndex(ByVal item As CShItem, ByVal open As Boolean) As Integer
            Return If(open, 1, 0)
        End Function

        Private Shared Function Folder(ByVal c As Color) As Bitmap
            Dim bmp As New Bitmap(16, 16)
            Using g As Graphics = Graphics.FromImage(bmp), b As New SolidBrush(c)
                g.FillRectangle(b, 1, 2, 6, 3)
                g.FillRectangle(b, 1, 4, 14, 10)
                g.DrawRectangle(Pens.SaddleBrown, 1, 4, 13, 9)
            End Using
            Return bmp
        End Function

    End Class

    ''' <summary>
    ''' The shell's drop target of a tree; drops reach the tree as Windows Forms drag events.
    ''' </summary>
    Public Class TVDragWrapper

        Public Sub New(ByVal tree As TreeView)
        End Sub

    End Class

End Namespace
