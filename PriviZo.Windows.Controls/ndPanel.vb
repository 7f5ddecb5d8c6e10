' Draws ndBackgroundImage over the panel's normal background in one of several modes: native size
' at the top-left, stretched to fill, centred, or cut according to the ndSplit string through
' DrawSplitImage. The image is drawn before the base OnPaint, so Paint handlers draw on top of it.
' Every resize repaints, so the stretched and centred layouts follow the new client size.
Imports System.ComponentModel
Imports PriviZo.Windows.Drawing

Public Class ndPanel
    Inherits Panel

    Public Enum ndSizeMode
        Normal
        StretchImage
        CenterImage
        Stretch
        SplitImage
    End Enum

    ''' <summary>
    ''' Only the Stretch and SplitImage modes read this, and they hand it unchanged to
    ''' DrawSplitImage.
    ''' </summary>
    <Category("PriviZo 属性"), Description("背景图片的切割位置（Width1,Height1,Width2,Height2）")> _
    Public Property ndSplit As String

    Public WriteOnly Property SizeMode() As ndSizeMode
        Set(ByVal value As ndSizeMode)
            m_SizeMode = value
        End Set
    End Property
    ''' <summary>
    ''' Until SizeMode is set, this holds Normal, the enum's first member.
    ''' </summary>
    Dim m_SizeMode As ndSizeMode

    <Category("PriviZo 属性"), Description("需要显示的背景图片")> _
    Public Property ndBackgroundImage() As Image
        Get
            Return m_imgBackImage
        End Get
        Set(ByVal value As Image)
            m_imgBackImage = value
        End Set
    End Property
    Dim m_imgBackImage As Image

    ''' <summary>
    ''' Draws ndBackgroundImage over the background by SizeMode; Stretch and SplitImage cut it by ndSplit.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If m_imgBackImage IsNot Nothing Then
            Select Case m_SizeMode
                Case ndSizeMode.Normal
                    ' The image is drawn at native size from the top-left corner, and anything
                    ' beyond the client area is clipped.
                    e.Graphics.DrawImage(m_imgBackImage, New Rectangle(Point.Empty, m_imgBackImage.Size))
                Case ndSizeMode.StretchImage
                    e.Graphics.DrawImage(m_imgBackImage, Me.ClientRectangle)
                Case ndSizeMode.CenterImage
                    e.Graphics.DrawImage(m_imgBackImage, AlignRect(Me.ClientRectangle, m_imgBackImage.Size, ContentAlignment.MiddleCenter))
                ' This branch catches both Stretch and SplitImage, so those two modes draw the
                ' same way.
                Case Else
                    DrawSplitImage(e.Graphics, m_imgBackImage, Me.ClientRectangle, Me.ndSplit)
            End Select
        End If
        MyBase.OnPaint(e)
    End Sub

    Private Sub ndPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Invalidate()
    End Sub

End Class
