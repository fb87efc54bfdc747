<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSay = New System.Windows.Forms.TextBox
        Me.btnSay = New System.Windows.Forms.Button
        Me.txtChatRoom = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.CommandsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearChatLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveChatLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QuitChatRoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 285)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Say:"
        '
        'txtSay
        '
        Me.txtSay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSay.Location = New System.Drawing.Point(47, 285)
        Me.txtSay.Name = "txtSay"
        Me.txtSay.Size = New System.Drawing.Size(461, 20)
        Me.txtSay.TabIndex = 1
        '
        'btnSay
        '
        Me.btnSay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSay.Location = New System.Drawing.Point(514, 283)
        Me.btnSay.Name = "btnSay"
        Me.btnSay.Size = New System.Drawing.Size(44, 23)
        Me.btnSay.TabIndex = 2
        Me.btnSay.Text = "OK"
        Me.btnSay.UseVisualStyleBackColor = True
        '
        'txtChatRoom
        '
        Me.txtChatRoom.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtChatRoom.BackColor = System.Drawing.Color.White
        Me.txtChatRoom.Location = New System.Drawing.Point(16, 31)
        Me.txtChatRoom.Multiline = True
        Me.txtChatRoom.Name = "txtChatRoom"
        Me.txtChatRoom.ReadOnly = True
        Me.txtChatRoom.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtChatRoom.Size = New System.Drawing.Size(535, 246)
        Me.txtChatRoom.TabIndex = 3
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 2000
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CommandsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(563, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'CommandsToolStripMenuItem
        '
        Me.CommandsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearChatLogToolStripMenuItem, Me.SaveChatLogToolStripMenuItem, Me.ChangeUserToolStripMenuItem, Me.QuitChatRoomToolStripMenuItem})
        Me.CommandsToolStripMenuItem.Name = "CommandsToolStripMenuItem"
        Me.CommandsToolStripMenuItem.Size = New System.Drawing.Size(81, 20)
        Me.CommandsToolStripMenuItem.Text = "&Commands"
        '
        'ClearChatLogToolStripMenuItem
        '
        Me.ClearChatLogToolStripMenuItem.Name = "ClearChatLogToolStripMenuItem"
        Me.ClearChatLogToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ClearChatLogToolStripMenuItem.Text = "Clear Chat Log"
        '
        'SaveChatLogToolStripMenuItem
        '
        Me.SaveChatLogToolStripMenuItem.Name = "SaveChatLogToolStripMenuItem"
        Me.SaveChatLogToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.SaveChatLogToolStripMenuItem.Text = "Save Chat Log"
        '
        'ChangeUserToolStripMenuItem
        '
        Me.ChangeUserToolStripMenuItem.Name = "ChangeUserToolStripMenuItem"
        Me.ChangeUserToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ChangeUserToolStripMenuItem.Text = "Change User Name"
        '
        'QuitChatRoomToolStripMenuItem
        '
        Me.QuitChatRoomToolStripMenuItem.Name = "QuitChatRoomToolStripMenuItem"
        Me.QuitChatRoomToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.QuitChatRoomToolStripMenuItem.Text = "Quit Chat Room"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(563, 310)
        Me.Controls.Add(Me.txtChatRoom)
        Me.Controls.Add(Me.btnSay)
        Me.Controls.Add(Me.txtSay)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "TattleBox"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSay As System.Windows.Forms.TextBox
    Friend WithEvents btnSay As System.Windows.Forms.Button
    Friend WithEvents txtChatRoom As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents CommandsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearChatLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveChatLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeUserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuitChatRoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
