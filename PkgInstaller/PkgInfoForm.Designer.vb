<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PkgInfoForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PkgInfoForm))
        Me.pic_icon = New System.Windows.Forms.PictureBox
        Me.btn_OK = New System.Windows.Forms.Button
        Me.lbl_Info = New System.Windows.Forms.Label
        Me.btn_Uninstall = New System.Windows.Forms.Button
        Me.btn_Install = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        CType(Me.pic_icon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pic_icon
        '
        Me.pic_icon.BackColor = System.Drawing.Color.White
        Me.pic_icon.Image = Global.PkgInstaller.My.Resources.Resources.Package
        Me.pic_icon.Location = New System.Drawing.Point(15, 17)
        Me.pic_icon.Name = "pic_icon"
        Me.pic_icon.Size = New System.Drawing.Size(70, 70)
        Me.pic_icon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pic_icon.TabIndex = 0
        Me.pic_icon.TabStop = False
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_OK.Location = New System.Drawing.Point(287, 168)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(85, 25)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "#关闭(&C)"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'lbl_Info
        '
        Me.lbl_Info.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Info.Location = New System.Drawing.Point(96, 19)
        Me.lbl_Info.Name = "lbl_Info"
        Me.lbl_Info.Size = New System.Drawing.Size(279, 129)
        Me.lbl_Info.TabIndex = 1
        Me.lbl_Info.Text = "软件名称：" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "软件版本：" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "备注：" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'btn_Uninstall
        '
        Me.btn_Uninstall.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Uninstall.Location = New System.Drawing.Point(196, 168)
        Me.btn_Uninstall.Name = "btn_Uninstall"
        Me.btn_Uninstall.Size = New System.Drawing.Size(85, 25)
        Me.btn_Uninstall.TabIndex = 3
        Me.btn_Uninstall.Text = "#卸载(&U)"
        Me.btn_Uninstall.UseVisualStyleBackColor = True
        '
        'btn_Install
        '
        Me.btn_Install.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Install.Location = New System.Drawing.Point(105, 168)
        Me.btn_Install.Name = "btn_Install"
        Me.btn_Install.Size = New System.Drawing.Size(85, 25)
        Me.btn_Install.TabIndex = 2
        Me.btn_Install.Text = "#安装(&I)"
        Me.btn_Install.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.pic_icon)
        Me.Panel1.Controls.Add(Me.lbl_Info)
        Me.Panel1.Location = New System.Drawing.Point(-3, -3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(391, 160)
        Me.Panel1.TabIndex = 4
        '
        'PkgInfoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 205)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btn_Install)
        Me.Controls.Add(Me.btn_Uninstall)
        Me.Controls.Add(Me.btn_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "PkgInfoForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "#安装包信息"
        CType(Me.pic_icon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pic_icon As System.Windows.Forms.PictureBox
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents lbl_Info As System.Windows.Forms.Label
    Friend WithEvents btn_Uninstall As System.Windows.Forms.Button
    Friend WithEvents btn_Install As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
