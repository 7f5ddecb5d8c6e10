Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace Global.PriviZo.Windows.Drawing

    ''' <summary>
    ''' 控件共用的绘图方法：按 ndSplit（左,上,右,下）九宫格拉伸背景图片。
    ''' </summary>
    Public Module ndDrawing

        ''' <summary>
        ''' 把 "l,t,r,b" 解析为四个边距；格式不对时返回 0,0,0,0（整图拉伸）。
        ''' </summary>
        Public Function ParseSplit(ByVal split As String) As Padding
            ' If(split, "") turns Nothing into an empty string, which splits into a single part
            ' and so falls back to Padding.Empty, the same as any string without exactly three
            ' commas.
            Dim parts() As String = If(split, "").Split(","c)
            Dim v(3) As Integer
            If parts.Length <> 4 Then Return Padding.Empty
            For i As Integer = 0 To 3
                ' Each part is trimmed before parsing, so "4, 5 ,4,5" is accepted. The first part
                ' that is not a whole number, or is negative, makes the whole result
                ' Padding.Empty.
                If Not Integer.TryParse(parts(i).Trim(), v(i)) OrElse v(i) < 0 Then Return Padding.Empty
            Next
            Return New Padding(v(0), v(1), v(2), v(3))
        End Function

        ''' <summary>
        ''' 九宫格绘制：四角不缩放，四边单向拉伸，中间双向拉伸。
        ''' </summary>
        Public Sub DrawSplitImage(ByVal g As Graphics, ByVal img As Image, ByVal dest As Rectangle, ByVal split As String)
            ' Nothing is drawn for a missing image or an empty target, and the Graphics modes are
            ' left untouched.
            If img Is Nothing OrElse dest.Width <= 0 OrElse dest.Height <= 0 Then Return
            Dim m As Padding = ParseSplit(split)
            Dim w As Integer = img.Width, h As Integer = img.Height
            ' 边距超过图片或控件时，整图拉伸
            If m.Left + m.Right >= w OrElse m.Top + m.Bottom >= h OrElse m.Left + m.Right > dest.Width OrElse m.Top + m.Bottom > dest.Height Then
                m = Padding.Empty
            End If
            ' Pieces are cut from a 32-bit copy: libgdiplus cuts 1-bit images wrongly off byte bounds.
            Dim src As Bitmap = TryCast(img, Bitmap)
            If src Is Nothing OrElse src.PixelFormat <> PixelFormat.Format32bppArgb Then src = New Bitmap(img)
            Dim oldMode As InterpolationMode = g.InterpolationMode
            Dim oldOffset As PixelOffsetMode = g.PixelOffsetMode
            ' NearestNeighbor with a half-pixel offset keeps stretched pieces from blending edge
            ' pixels with their neighbours, so the seams between pieces stay sharp.
            g.InterpolationMode = InterpolationMode.NearestNeighbor
            g.PixelOffsetMode = PixelOffsetMode.Half
            ' Four cut lines per axis make three bands each. Example: w = 30 and "5,3,5,3" give sx
            ' {0,5,25,30}; for a dest 100 wide at x 0, dx is {0,5,95,100}, so each corner keeps 5
            ' px and the middle 20 px stretch to 90.
            Dim sx() As Integer = {0, m.Left, w - m.Right, w}
            Dim sy() As Integer = {0, m.Top, h - m.Bottom, h}
            Dim dx() As Integer = {dest.Left, dest.Left + m.Left, dest.Right - m.Right, dest.Right}
            Dim dy() As Integer = {dest.Top, dest.Top + m.Top, dest.Bottom - m.Bottom, dest.Bottom}
            For row As Integer = 0 To 2
                For col As Integer = 0 To 2
                    ' Bands of zero size are skipped, for example every border band when a margin
                    ' is 0, so Clone never receives an empty rectangle.
                    If sx(col + 1) > sx(col) AndAlso sy(row + 1) > sy(row) AndAlso dx(col + 1) > dx(col) AndAlso dy(row + 1) > dy(row) Then
                        Dim target As Rectangle = Rectangle.FromLTRB(dx(col), dy(row), dx(col + 1), dy(row + 1))
                        ' With no margins, sx is {0,0,w,w}, so only the middle cell passes the
                        ' test and the original image is drawn once across all of dest.
                        If m = Padding.Empty Then
                            g.DrawImage(img, target)
                        Else
                            ' Each piece is cut out first: libgdiplus stretches a source rectangle wrongly.
                            Using piece As Bitmap = src.Clone(Rectangle.FromLTRB(sx(col), sy(row), sx(col + 1), sy(row + 1)), PixelFormat.Format32bppArgb)
                                g.DrawImage(piece, target)
                            End Using
                        End If
                    End If
                Next
            Next
            If src IsNot img Then src.Dispose()
            ' The saved modes are restored so that later drawing on the same Graphics is not
            ' affected.
            g.InterpolationMode = oldMode
            g.PixelOffsetMode = oldOffset
        End Sub

        ''' <summary>
        ''' 按 ContentAlignment 在 bounds 中放置一个 size 大小的矩形。
        ''' </summary>
        Public Function AlignRect(ByVal bounds As Rectangle, ByVal size As Size, ByVal align As ContentAlignment) As Rectangle
            ' The default is the top-left corner of bounds. Alignments not listed in a Case keep
            ' bounds.Left or bounds.Top.
            Dim x As Integer = bounds.Left, y As Integer = bounds.Top
            Select Case align
                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                    ' Integer division centres the rect. Example: bounds 100 wide at x 10 with
                    ' size 30 gives x = 10 + 35 = 45. A size larger than bounds gives a negative
                    ' offset, so the rect spills over both sides.
                    x = bounds.Left + (bounds.Width - size.Width) \ 2
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    x = bounds.Right - size.Width
            End Select
            Select Case align
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                    y = bounds.Top + (bounds.Height - size.Height) \ 2
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    y = bounds.Bottom - size.Height
            End Select
            Return New Rectangle(x, y, size.Width, size.Height)
        End Function

        ''' <summary>
        ''' ContentAlignment 对应的文字格式（单行，超出时省略号）。
        ''' </summary>
        Public Function AlignFormat(ByVal align As ContentAlignment) As StringFormat
            ' The caller owns the returned StringFormat and must dispose it. ndButton.OnPaint does
            ' this with Using.
            Dim sf As New StringFormat(StringFormatFlags.NoWrap)
            sf.Trimming = StringTrimming.EllipsisCharacter
            Select Case align
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    sf.Alignment = StringAlignment.Near
                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                    sf.Alignment = StringAlignment.Center
                ' The right alignments, and any value not listed above, fall to Far.
                Case Else
                    sf.Alignment = StringAlignment.Far
            End Select
            Select Case align
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                    sf.LineAlignment = StringAlignment.Near
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                    sf.LineAlignment = StringAlignment.Center
                Case Else
                    sf.LineAlignment = StringAlignment.Far
            End Select
            Return sf
        End Function

    End Module

End Namespace
