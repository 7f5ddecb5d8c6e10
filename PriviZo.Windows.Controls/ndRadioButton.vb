Imports System.ComponentModel

''' <summary>
''' RadioButton that keeps its own image index, read by whatever draws it (ndTreeNode takes the
''' image from its tree's ImageList).
''' </summary>
<ToolboxItem(False)> _
Public Class ndRadioButton
    Inherits RadioButton

    <DefaultValue(-1)> _
    Public Shadows Property ImageIndex() As Integer = -1

End Class
