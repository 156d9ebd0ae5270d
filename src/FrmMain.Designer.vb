<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.MnuMain = New System.Windows.Forms.MenuStrip()
        Me.MnuVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVersionInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVersionDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblDestination = New System.Windows.Forms.Label()
        Me.CmbDestination = New System.Windows.Forms.ComboBox()
        Me.BtnUpdate = New System.Windows.Forms.Button()
        Me.PrgBarUpdate = New System.Windows.Forms.ProgressBar()
        Me.LblProgress = New System.Windows.Forms.Label()
        Me.MnuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'MnuMain
        '
        Me.MnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuVersion})
        Me.MnuMain.Location = New System.Drawing.Point(0, 0)
        Me.MnuMain.Name = "MnuMain"
        Me.MnuMain.Size = New System.Drawing.Size(384, 24)
        Me.MnuMain.TabIndex = 0
        '
        'MnuVersion
        '
        Me.MnuVersion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuVersionInfo, Me.MnuVersionDetail})
        Me.MnuVersion.Name = "MnuVersion"
        Me.MnuVersion.Text = "&Version"
        '
        'MnuVersionInfo
        '
        Me.MnuVersionInfo.Name = "MnuVersionInfo"
        Me.MnuVersionInfo.Text = "&Version"
        '
        'MnuVersionDetail
        '
        Me.MnuVersionDetail.Name = "MnuVersionDetail"
        Me.MnuVersionDetail.Text = "&Detail"
        '
        'LblDestination
        '
        Me.LblDestination.Location = New System.Drawing.Point(12, 40)
        Me.LblDestination.Name = "LblDestination"
        Me.LblDestination.Size = New System.Drawing.Size(78, 16)
        Me.LblDestination.TabIndex = 1
        Me.LblDestination.Text = "Destination:"
        '
        'CmbDestination
        '
        Me.CmbDestination.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDestination.Items.AddRange(New Object() {STR_J_WL, STR_J_WM, STR_J_WH, STR_JB, STR_J_1_2G, STR_CE2127, STR_CE3338, STR_CE4248, STR_U1424, STR_U3040, STR_U4250})
        Me.CmbDestination.Location = New System.Drawing.Point(96, 37)
        Me.CmbDestination.Name = "CmbDestination"
        Me.CmbDestination.Size = New System.Drawing.Size(160, 20)
        Me.CmbDestination.TabIndex = 2
        '
        'BtnUpdate
        '
        Me.BtnUpdate.Location = New System.Drawing.Point(272, 35)
        Me.BtnUpdate.Name = "BtnUpdate"
        Me.BtnUpdate.Size = New System.Drawing.Size(100, 24)
        Me.BtnUpdate.TabIndex = 3
        Me.BtnUpdate.Text = "Update"
        '
        'PrgBarUpdate
        '
        Me.PrgBarUpdate.Location = New System.Drawing.Point(12, 76)
        Me.PrgBarUpdate.Name = "PrgBarUpdate"
        Me.PrgBarUpdate.Size = New System.Drawing.Size(360, 20)
        Me.PrgBarUpdate.TabIndex = 4
        '
        'LblProgress
        '
        Me.LblProgress.Location = New System.Drawing.Point(12, 102)
        Me.LblProgress.Name = "LblProgress"
        Me.LblProgress.Size = New System.Drawing.Size(360, 36)
        Me.LblProgress.TabIndex = 5
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 146)
        Me.Controls.Add(Me.MnuMain)
        Me.Controls.Add(Me.LblDestination)
        Me.Controls.Add(Me.CmbDestination)
        Me.Controls.Add(Me.BtnUpdate)
        Me.Controls.Add(Me.PrgBarUpdate)
        Me.Controls.Add(Me.LblProgress)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MnuMain
        Me.MaximizeBox = False
        Me.Name = "FrmMain"
        Me.Text = STR_DWM_02N & " " & VERSION_DWM_02N & " Updater"
        Me.MnuMain.ResumeLayout(False)
        Me.MnuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents MnuVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuVersionInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuVersionDetail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LblDestination As System.Windows.Forms.Label
    Friend WithEvents CmbDestination As System.Windows.Forms.ComboBox
    Friend WithEvents BtnUpdate As System.Windows.Forms.Button
    Friend WithEvents PrgBarUpdate As System.Windows.Forms.ProgressBar
    Friend WithEvents LblProgress As System.Windows.Forms.Label
End Class
