' A panel that fills its parent and repaints on every resize, with Dock hidden from the designer
' and editor and fixed at Fill.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Runtime.InteropServices

<Docking(DockingBehavior.Never)> _
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.AutoDispatch)> _
<ToolboxItem(False)> _
Public Class ndLayoutPanel : Inherits System.Windows.Forms.Panel

#Region " Hides "

#Region " Create Instance "

    ''' <summary>
    '''   Create a new ndLayoutPanel instance
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Set through MyBase because the Dock declared below is read-only.
        MyBase.Dock = DockStyle.Fill
        ' Makes any size change repaint the whole panel.
        MyBase.SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

#End Region

    <EditorBrowsable(EditorBrowsableState.Never)> _
    <Browsable(False)> _
   <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Dock() As DockStyle
        Get
            ' Shadows only hides the base property, so code reading Dock through a Panel or
            ' Control reference gets the base value.
            Return DockStyle.Fill
        End Get
    End Property

#End Region

End Class
