' Stand-in for the Windows shell API wrapper ShellDll (shell32/ole32 calls and COM interfaces):
' no Windows DLL is called; drag and drop goes through Windows Forms.

Namespace Global.ShellDll

    ''' <summary>
    ''' The shell's data object, here the Windows Forms one: dragged files come as FileDrop.
    ''' </summary>
    Public Interface IDataObject
        Inherits System.Windows.Forms.IDataObject
    End Interface

    Public Module ShellAPI

        ''' <summary>
        ''' Lets the window take drops (ole32 RegisterDragDrop); returns 0 (S_OK), or
        ''' -2147024809 (E_INVALIDARG) when the handle is no control of this program.
        ''' </summary>
        Public Function RegisterDragDrop(ByVal hwnd As IntPtr, ByVal target As Object) As Integer
            Dim ctl As Control = Control.FromHandle(hwnd)
            If ctl Is Nothing Then Return -2147024809
            ctl.AllowDrop = True
            Return 0
        End Function

    End Module

End Namespace
