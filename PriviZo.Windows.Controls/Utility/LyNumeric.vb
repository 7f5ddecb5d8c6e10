' Declares the class LyNumeric in the Utility namespace with no members.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Namespace Utility
#Region "动态插入控件"

    Public Class LyNumeric
    End Class
#End Region
End Namespace
