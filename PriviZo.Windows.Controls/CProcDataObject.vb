Option Strict On

'This Class will process Netive data object no matter whether it is
'Win32 ComObject or COM Native object
Imports System.Runtime.InteropServices
Imports ShellDll

Partial Public Class CProcDataObject

    Private m_DataObject As IntPtr
    Public ReadOnly Property DataObject() As IntPtr
        Get
            Return m_DataObject
        End Get
    End Property

    Private m_Draglist As New ArrayList
    Public ReadOnly Property DragList() As ArrayList
        Get
            Return m_Draglist
        End Get
    End Property

    Private m_IsValid As Boolean = False
    Public ReadOnly Property IsValid() As Boolean
        Get
            Return m_IsValid
        End Get
    End Property

    'For save a COM interface data object from File Manager in Memory
    Private m_StreamCIDA As System.IO.MemoryStream

    Private IsNet As Boolean = False
    Private NetIDO As System.Windows.Forms.IDataObject
    Private IDO As ShellDll.IDataObject

    ''' <summary>
    ''' The .NET object is read first. Only when that succeeds is a COM interface pointer taken from
    ''' it. On failure the pointer, list and IsValid are all reset.
    ''' </summary>
    Public Sub New(ByRef NetObject As System.Windows.Forms.DataObject)
        NetIDO = NetObject
        'Process the Net data object
        ProcessNetDataObject(NetObject)

        ' The standard COM IDataObject interface (IID 0000010e-0000-0000-C000-000000000046), which
        ' the Windows Forms DataObject implements.
        If m_IsValid Then
            'To clone and save the COM data object into memory
            Try
                m_DataObject = Marshal.GetComInterfaceForObject(NetObject, GetType(ComTypes.IDataObject))
            Catch ex As Exception
                ' For an IntPtr this sets IntPtr.Zero.
                m_DataObject = Nothing
                m_Draglist = New ArrayList
                m_IsValid = False
                Exit Sub
            End Try
        End If

    End Sub

    'Process the com data object
    'Win explorer use com data object
    Public Sub New(ByRef pDataObj As IntPtr)
        m_DataObject = pDataObj
        Dim ErrHappen As Boolean = False
        Try
            ' The shell's IDataObject is tried first. Only if that cast fails is the Windows Forms
            ' IDataObject tried.
            IDO = DirectCast(Marshal.GetTypedObjectForIUnknown(pDataObj, GetType(ShellDll.IDataObject)), ShellDll.IDataObject)
        Catch ex As Exception
            ErrHappen = True
        End Try
        If ErrHappen Then
            ' May be this is a Net data object but not a Net Control
            Try
                NetIDO = DirectCast(Marshal.GetTypedObjectForIUnknown(pDataObj, GetType(System.Windows.Forms.IDataObject)), System.Windows.Forms.IDataObject)
                IsNet = True
            Catch ex As Exception
                IsNet = False
            End Try
        End If

        ' There are three outcomes: a .NET object, a shell COM object, or neither. When it is
        ' neither, nothing is read, DragList stays empty and IsValid keeps its False default.
        If IsNet Then
            ProcessNetDataObject(NetIDO)
        ElseIf ErrHappen Then

        Else
            'This is a com data object
            ProcessCOMIDataObject(IDO)
        End If
    End Sub

    ''' <summary>
    ''' Each dragged file or folder (FileDrop) becomes a shell item of DragList; valid when there is
    ''' at least one.
    ''' </summary>
    Private Sub ProcessNetDataObject(ByVal obj As System.Windows.Forms.IDataObject)
        If obj Is Nothing OrElse Not obj.GetDataPresent(DataFormats.FileDrop) Then Exit Sub
        Dim files() As String = TryCast(obj.GetData(DataFormats.FileDrop), String())
        If files Is Nothing Then Exit Sub
        For Each file As String In files
            m_Draglist.Add(New PriviZo.CShItem(file))
        Next
        m_IsValid = m_Draglist.Count > 0
    End Sub

    Private Sub ProcessCOMIDataObject(ByVal obj As ShellDll.IDataObject)
        ProcessNetDataObject(obj)
    End Sub

End Class
