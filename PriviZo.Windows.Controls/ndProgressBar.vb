Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports PriviZo.Windows.Drawing

''' <summary>
''' Progress bar on Long values (file sizes).
''' </summary>
Public Class ndProgressBar
    Inherits Control

    ''' <summary>
    ''' Defaults give a 0 to 100 scale and no text; OnPaint reads these fields each time, so they
    ''' may be set in any order.
    ''' </summary>
    Dim m_Minimum As Long = 0
    Dim m_Maximum As Long = 100
    Dim m_Value As Long = 0
    Dim m_StateText As String = ""
    Dim m_StateTextAlign As ContentAlignment = ContentAlignment.MiddleCenter

    Sub New()
        ' All drawing happens in OnPaint with double buffering, and ResizeRedraw repaints on every
        ' resize so the filled share follows the new width.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or _
                    ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.Selectable, False)
    End Sub

    Public Property Minimum() As Long
        Get
            Return m_Minimum
        End Get
        Set(ByVal value As Long)
            ' No check against Maximum is made here; a range of zero or less leaves the bar empty
            ' when painted.
            m_Minimum = value
            Me.Invalidate()
        End Set
    End Property

    Public Property Maximum() As Long
        Get
            Return m_Maximum
        End Get
        Set(ByVal value As Long)
            m_Maximum = value
            Me.Invalidate()
        End Set
    End Property

    Public Property Value() As Long
        Get
            Return m_Value
        End Get
        Set(ByVal value As Long)
            ' A Value below Minimum gives a negative width in OnPaint, so no bar is drawn for it.
            m_Value = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("进度条上显示的文字")> _
    Public Property StateText() As String
        Get
            Return m_StateText
        End Get
        Set(ByVal value As String)
            m_StateText = If(value, "")
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("进度条上文字的对齐方式")> _
    Public Property StateTextTextAlign() As ContentAlignment
        Get
            Return m_StateTextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            m_StateTextAlign = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics = e.Graphics
        ' One pixel less each way, as DrawRectangle draws one pixel past its width and height;
        ' this keeps the border inside the control.
        Dim rect As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Return
        Using back As New SolidBrush(Color.FromArgb(&HF4, &HF7, &HFA)), border As New Pen(Color.FromArgb(&H8C, &H9C, &HAE))
            g.FillRectangle(back, rect)
            Dim range As Long = m_Maximum - m_Minimum
            ' A 101 by 10 bar from 0 to 100 at 50 has rect 100 wide, so done = 50 * 99 \ 100 = 49
            ' pixels, drawn from x = 1 inside the border.
            Dim done As Integer = If(range <= 0, 0, CInt((m_Value - m_Minimum) * (rect.Width - 1) \ range))
            If done > 0 Then
                Dim bar As New Rectangle(1, 1, done, rect.Height - 1)
                ' For a vertical gradient only the brush rectangle's height matters, and it spans
                ' the whole control height.
                Using fill As New LinearGradientBrush(New Rectangle(0, 0, 1, rect.Height + 1), Color.FromArgb(&H7F, &HB4, &HEC), Color.FromArgb(&H2F, &H74, &HC8), LinearGradientMode.Vertical)
                    g.FillRectangle(fill, bar)
                End Using
            End If
            g.DrawRectangle(border, rect)
        End Using
        If m_StateText <> "" Then
            Using sf As StringFormat = AlignFormat(m_StateTextAlign), brush As New SolidBrush(Me.ForeColor)
                g.DrawString(m_StateText, Me.Font, brush, Me.ClientRectangle, sf)
            End Using
        End If
        ' The base call raises the Paint event, so handlers draw over the bar and text.
        MyBase.OnPaint(e)
    End Sub

End Class
