' Designer for a container control, derived from ParentControlDesigner for design-time use.
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

Friend Class ndLayoutContainerDesigner
    Inherits ParentControlDesigner

    Dim m_ndLayoutContainer As ndLayoutContainer


End Class
