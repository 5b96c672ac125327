#Disable Warning IDE0079 ' Remove unnecessary suppression
#Disable Warning IDE1006 ' Naming Styles
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnClearInfo As System.Windows.Forms.Button
    Public WithEvents btnCryptoDemo As System.Windows.Forms.Button
    Public WithEvents btnDeviceDemo As System.Windows.Forms.Button
    Public WithEvents btnFileDemo As System.Windows.Forms.Button
    Public WithEvents txtInfo As System.Windows.Forms.RichTextBox
    Public WithEvents HASH As AxePasModLib.AxHash
    Public WithEvents ePass As AxePasModLib.AxePas1

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.   Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.btnClearInfo = New System.Windows.Forms.Button
        Me.btnCryptoDemo = New System.Windows.Forms.Button
        Me.btnDeviceDemo = New System.Windows.Forms.Button
        Me.btnFileDemo = New System.Windows.Forms.Button
        Me.txtInfo = New System.Windows.Forms.RichTextBox
        Me.HASH = New AxePasModLib.AxHash
        Me.ePass = New AxePasModLib.AxePas1
        CType(Me.HASH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ePass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.btnClearInfo.BackColor = System.Drawing.SystemColors.Control
        Me.btnClearInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClearInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClearInfo.Location = New System.Drawing.Point(8, 345)
        Me.btnClearInfo.Name = "btnClearInfo"
        Me.btnClearInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClearInfo.Size = New System.Drawing.Size(145, 40)
        Me.btnClearInfo.TabIndex = 6
        Me.btnClearInfo.Text = "Clear &Output"
        Me.btnClearInfo.UseVisualStyleBackColor = False
        Me.btnCryptoDemo.BackColor = System.Drawing.SystemColors.Control
        Me.btnCryptoDemo.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCryptoDemo.Enabled = False
        Me.btnCryptoDemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCryptoDemo.Location = New System.Drawing.Point(8, 100)
        Me.btnCryptoDemo.Name = "btnCryptoDemo"
        Me.btnCryptoDemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCryptoDemo.Size = New System.Drawing.Size(137, 40)
        Me.btnCryptoDemo.TabIndex = 5
        Me.btnCryptoDemo.Text = "&Crypto Operation"
        Me.btnCryptoDemo.UseVisualStyleBackColor = False
        Me.btnDeviceDemo.BackColor = System.Drawing.SystemColors.Control
        Me.btnDeviceDemo.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDeviceDemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDeviceDemo.Location = New System.Drawing.Point(8, 8)
        Me.btnDeviceDemo.Name = "btnDeviceDemo"
        Me.btnDeviceDemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDeviceDemo.Size = New System.Drawing.Size(137, 40)
        Me.btnDeviceDemo.TabIndex = 4
        Me.btnDeviceDemo.Text = "&Device Operation"
        Me.btnDeviceDemo.UseVisualStyleBackColor = False
        Me.btnFileDemo.BackColor = System.Drawing.SystemColors.Control
        Me.btnFileDemo.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFileDemo.Enabled = False
        Me.btnFileDemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFileDemo.Location = New System.Drawing.Point(8, 54)
        Me.btnFileDemo.Name = "btnFileDemo"
        Me.btnFileDemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFileDemo.Size = New System.Drawing.Size(137, 40)
        Me.btnFileDemo.TabIndex = 2
        Me.btnFileDemo.Text = "&File/Dir Operation"
        Me.btnFileDemo.UseVisualStyleBackColor = False
        Me.txtInfo.BackColor = System.Drawing.Color.White
        Me.txtInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInfo.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInfo.HideSelection = False
        Me.txtInfo.Location = New System.Drawing.Point(160, 8)
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.Size = New System.Drawing.Size(433, 393)
        Me.txtInfo.TabIndex = 0
        Me.txtInfo.Text = ""
        Me.HASH.Enabled = True
        Me.HASH.Location = New System.Drawing.Point(12, 178)
        Me.HASH.Name = "HASH"
        Me.HASH.OcxState = CType(resources.GetObject("HASH.OcxState"), System.Windows.Forms.AxHost.State)
        Me.HASH.Size = New System.Drawing.Size(146, 48)
        Me.HASH.TabIndex = 3
        Me.HASH.Visible = False
        Me.ePass.Enabled = True
        Me.ePass.Location = New System.Drawing.Point(8, 244)
        Me.ePass.Name = "ePass"
        Me.ePass.OcxState = CType(resources.GetObject("ePass.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ePass.Size = New System.Drawing.Size(145, 25)
        Me.ePass.TabIndex = 1
        Me.ePass.Visible = False
        Me.AcceptButton = Me.btnDeviceDemo
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(597, 405)
        Me.Controls.Add(Me.btnClearInfo)
        Me.Controls.Add(Me.btnCryptoDemo)
        Me.Controls.Add(Me.btnDeviceDemo)
        Me.Controls.Add(Me.btnFileDemo)
        Me.Controls.Add(Me.txtInfo)
        Me.Controls.Add(Me.HASH)
        Me.Controls.Add(Me.ePass)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ePass 1000 Control Demo - VB"
        CType(Me.HASH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ePass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
#Enable Warning IDE1006 ' Naming Styles
#Enable Warning IDE0079 ' Remove unnecessary suppression
