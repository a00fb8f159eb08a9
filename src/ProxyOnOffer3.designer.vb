<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProxyOnOffer3
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProxyOnOffer3))
        Me.NotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnu_iconmenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnu_about = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_pgname = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_pgnickname = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_ver_ver = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_copyright = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_message1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_message2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_openprog = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_cp_controlpanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_cp_networksetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_cp_inetprop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_cp_mouseprop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_cp_devman = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_EnableBaloon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_proxyon = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_proxyoff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_end = New System.Windows.Forms.ToolStripMenuItem()
        Me.icon_10 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.icon_00 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.icon_01 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.icon_11 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnu_iconmenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'NotifyIcon
        '
        Me.NotifyIcon.ContextMenuStrip = Me.mnu_iconmenu
        Me.NotifyIcon.Icon = CType(resources.GetObject("NotifyIcon.Icon"), System.Drawing.Icon)
        Me.NotifyIcon.Visible = True
        '
        'mnu_iconmenu
        '
        Me.mnu_iconmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_about, Me.mnu_openprog, Me.ToolStripMenuItem1, Me.mnu_EnableBaloon, Me.ToolStripMenuItem4, Me.mnu_proxyon, Me.mnu_proxyoff, Me.ToolStripMenuItem2, Me.mnu_end})
        Me.mnu_iconmenu.Name = "mnu_iconmenu"
        Me.mnu_iconmenu.Size = New System.Drawing.Size(207, 176)
        '
        'mnu_about
        '
        Me.mnu_about.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_pgname, Me.mnu_pgnickname, Me.mnu_ver_ver, Me.ToolStripMenuItem3, Me.mnu_copyright, Me.mnu_message1, Me.mnu_message2})
        Me.mnu_about.Name = "mnu_about"
        Me.mnu_about.Size = New System.Drawing.Size(206, 22)
        Me.mnu_about.Text = "バージョン情報 (&A)"
        '
        'mnu_pgname
        '
        Me.mnu_pgname.Name = "mnu_pgname"
        Me.mnu_pgname.Size = New System.Drawing.Size(191, 22)
        Me.mnu_pgname.Text = "Proxy On/Off er3"
        '
        'mnu_pgnickname
        '
        Me.mnu_pgnickname.Name = "mnu_pgnickname"
        Me.mnu_pgnickname.Size = New System.Drawing.Size(191, 22)
        Me.mnu_pgnickname.Text = "(略称：PONF3)"
        '
        'mnu_ver_ver
        '
        Me.mnu_ver_ver.Name = "mnu_ver_ver"
        Me.mnu_ver_ver.Size = New System.Drawing.Size(191, 22)
        Me.mnu_ver_ver.Text = "ver.99.99"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(188, 6)
        '
        'mnu_copyright
        '
        Me.mnu_copyright.Name = "mnu_copyright"
        Me.mnu_copyright.Size = New System.Drawing.Size(191, 22)
        Me.mnu_copyright.Text = "2012-2014 SymeTia"
        '
        'mnu_message1
        '
        Me.mnu_message1.Name = "mnu_message1"
        Me.mnu_message1.Size = New System.Drawing.Size(191, 22)
        Me.mnu_message1.Text = "additionalmessage1"
        Me.mnu_message1.Visible = False
        '
        'mnu_message2
        '
        Me.mnu_message2.Name = "mnu_message2"
        Me.mnu_message2.Size = New System.Drawing.Size(191, 22)
        Me.mnu_message2.Text = "additionalmessage2"
        Me.mnu_message2.Visible = False
        '
        'mnu_openprog
        '
        Me.mnu_openprog.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_cp_controlpanel, Me.ToolStripMenuItem5, Me.mnu_cp_networksetting, Me.mnu_cp_inetprop, Me.mnu_cp_mouseprop, Me.mnu_cp_devman})
        Me.mnu_openprog.Name = "mnu_openprog"
        Me.mnu_openprog.Size = New System.Drawing.Size(206, 22)
        Me.mnu_openprog.Text = "開く (&O)"
        '
        'mnu_cp_controlpanel
        '
        Me.mnu_cp_controlpanel.Name = "mnu_cp_controlpanel"
        Me.mnu_cp_controlpanel.Size = New System.Drawing.Size(251, 22)
        Me.mnu_cp_controlpanel.Text = "コントロールパネル (&P)"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(248, 6)
        '
        'mnu_cp_networksetting
        '
        Me.mnu_cp_networksetting.Name = "mnu_cp_networksetting"
        Me.mnu_cp_networksetting.Size = New System.Drawing.Size(251, 22)
        Me.mnu_cp_networksetting.Text = "ネットワーク接続 (&N)"
        '
        'mnu_cp_inetprop
        '
        Me.mnu_cp_inetprop.Name = "mnu_cp_inetprop"
        Me.mnu_cp_inetprop.Size = New System.Drawing.Size(251, 22)
        Me.mnu_cp_inetprop.Text = "インターネットのプロパティ (&I)"
        '
        'mnu_cp_mouseprop
        '
        Me.mnu_cp_mouseprop.Name = "mnu_cp_mouseprop"
        Me.mnu_cp_mouseprop.Size = New System.Drawing.Size(251, 22)
        Me.mnu_cp_mouseprop.Text = "マウスのプロパティ (&M)"
        '
        'mnu_cp_devman
        '
        Me.mnu_cp_devman.Name = "mnu_cp_devman"
        Me.mnu_cp_devman.Size = New System.Drawing.Size(251, 22)
        Me.mnu_cp_devman.Text = "デバイス マネージャー (&D)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(203, 6)
        '
        'mnu_EnableBaloon
        '
        Me.mnu_EnableBaloon.Name = "mnu_EnableBaloon"
        Me.mnu_EnableBaloon.Size = New System.Drawing.Size(206, 22)
        Me.mnu_EnableBaloon.Text = "バルーンを表示する (&B)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(203, 6)
        '
        'mnu_proxyon
        '
        Me.mnu_proxyon.Name = "mnu_proxyon"
        Me.mnu_proxyon.ShortcutKeyDisplayString = ""
        Me.mnu_proxyon.Size = New System.Drawing.Size(206, 22)
        Me.mnu_proxyon.Text = "Proxy ON (&N)"
        '
        'mnu_proxyoff
        '
        Me.mnu_proxyoff.Name = "mnu_proxyoff"
        Me.mnu_proxyoff.ShortcutKeyDisplayString = ""
        Me.mnu_proxyoff.Size = New System.Drawing.Size(206, 22)
        Me.mnu_proxyoff.Text = "Proxy OFF (&F)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(203, 6)
        '
        'mnu_end
        '
        Me.mnu_end.Name = "mnu_end"
        Me.mnu_end.Size = New System.Drawing.Size(206, 22)
        Me.mnu_end.Text = "終了 (X)"
        '
        'icon_10
        '
        Me.icon_10.Icon = CType(resources.GetObject("icon_10.Icon"), System.Drawing.Icon)
        Me.icon_10.Text = "10"
        '
        'icon_00
        '
        Me.icon_00.Icon = CType(resources.GetObject("icon_00.Icon"), System.Drawing.Icon)
        Me.icon_00.Text = "00"
        '
        'icon_01
        '
        Me.icon_01.Icon = CType(resources.GetObject("icon_01.Icon"), System.Drawing.Icon)
        Me.icon_01.Text = "01"
        '
        'icon_11
        '
        Me.icon_11.Icon = CType(resources.GetObject("icon_11.Icon"), System.Drawing.Icon)
        Me.icon_11.Text = "11"
        '
        'ProxyOnOffer3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ProxyOnOffer3"
        Me.ShowInTaskbar = False
        Me.Text = "Proxy On/Off er3"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.mnu_iconmenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnu_iconmenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnu_about As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_proxyon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_proxyoff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_end As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_pgname As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_ver_ver As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_copyright As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_pgnickname As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents icon_10 As System.Windows.Forms.NotifyIcon
    Friend WithEvents icon_00 As System.Windows.Forms.NotifyIcon
    Friend WithEvents icon_01 As System.Windows.Forms.NotifyIcon
    Friend WithEvents icon_11 As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnu_EnableBaloon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_openprog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_cp_inetprop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_cp_controlpanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_cp_mouseprop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_cp_devman As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_message1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_message2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_cp_networksetting As System.Windows.Forms.ToolStripMenuItem

End Class
