<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.txtThemePath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tvwList = New System.Windows.Forms.TreeView()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.objCalendar = New System.Windows.Forms.MonthCalendar()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.lblAltFile = New System.Windows.Forms.Label()
        Me.txtAltFile = New System.Windows.Forms.TextBox()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdAddDate = New System.Windows.Forms.Button()
        Me.cmdAddFile = New System.Windows.Forms.Button()
        Me.cmdAddUpdate = New System.Windows.Forms.Button()
        Me.objBrowse = New System.Windows.Forms.OpenFileDialog()
        Me.cmdBrowseSetFile = New System.Windows.Forms.Button()
        Me.cmdBrowseAltFile = New System.Windows.Forms.Button()
        Me.cmdBrowseThemePath = New System.Windows.Forms.Button()
        Me.objBrowseThemePath = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'txtThemePath
        '
        Me.txtThemePath.Location = New System.Drawing.Point(99, 16)
        Me.txtThemePath.Name = "txtThemePath"
        Me.txtThemePath.Size = New System.Drawing.Size(275, 20)
        Me.txtThemePath.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Theme File Path"
        '
        'tvwList
        '
        Me.tvwList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tvwList.FullRowSelect = True
        Me.tvwList.HideSelection = False
        Me.tvwList.Location = New System.Drawing.Point(12, 63)
        Me.tvwList.Name = "tvwList"
        Me.tvwList.ShowLines = False
        Me.tvwList.ShowPlusMinus = False
        Me.tvwList.ShowRootLines = False
        Me.tvwList.Size = New System.Drawing.Size(387, 256)
        Me.tvwList.TabIndex = 3
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(454, 292)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(97, 27)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(561, 292)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(95, 27)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'objCalendar
        '
        Me.objCalendar.Location = New System.Drawing.Point(429, 104)
        Me.objCalendar.Name = "objCalendar"
        Me.objCalendar.TabIndex = 6
        Me.objCalendar.Visible = False
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(419, 65)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(30, 13)
        Me.lblDate.TabIndex = 7
        Me.lblDate.Text = "Date"
        '
        'txtDate
        '
        Me.txtDate.Location = New System.Drawing.Point(422, 81)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(138, 20)
        Me.txtDate.TabIndex = 8
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Enabled = False
        Me.lblFile.Location = New System.Drawing.Point(419, 104)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(68, 13)
        Me.lblFile.TabIndex = 9
        Me.lblFile.Text = "Set This File:"
        '
        'txtFile
        '
        Me.txtFile.Enabled = False
        Me.txtFile.Location = New System.Drawing.Point(422, 120)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(209, 20)
        Me.txtFile.TabIndex = 10
        '
        'lblAltFile
        '
        Me.lblAltFile.AutoSize = True
        Me.lblAltFile.Enabled = False
        Me.lblAltFile.Location = New System.Drawing.Point(419, 142)
        Me.lblAltFile.Name = "lblAltFile"
        Me.lblAltFile.Size = New System.Drawing.Size(81, 13)
        Me.lblAltFile.TabIndex = 11
        Me.lblAltFile.Text = "To Be This File:"
        '
        'txtAltFile
        '
        Me.txtAltFile.Enabled = False
        Me.txtAltFile.Location = New System.Drawing.Point(422, 159)
        Me.txtAltFile.Name = "txtAltFile"
        Me.txtAltFile.Size = New System.Drawing.Size(209, 20)
        Me.txtAltFile.TabIndex = 12
        '
        'cmdDelete
        '
        Me.cmdDelete.Enabled = False
        Me.cmdDelete.Location = New System.Drawing.Point(232, 44)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(95, 20)
        Me.cmdDelete.TabIndex = 15
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdAddDate
        '
        Me.cmdAddDate.Location = New System.Drawing.Point(12, 44)
        Me.cmdAddDate.Name = "cmdAddDate"
        Me.cmdAddDate.Size = New System.Drawing.Size(95, 20)
        Me.cmdAddDate.TabIndex = 16
        Me.cmdAddDate.Text = "Add New Date"
        Me.cmdAddDate.UseVisualStyleBackColor = True
        '
        'cmdAddFile
        '
        Me.cmdAddFile.Enabled = False
        Me.cmdAddFile.Location = New System.Drawing.Point(107, 44)
        Me.cmdAddFile.Name = "cmdAddFile"
        Me.cmdAddFile.Size = New System.Drawing.Size(125, 20)
        Me.cmdAddFile.TabIndex = 17
        Me.cmdAddFile.Text = "Add File To This Date"
        Me.cmdAddFile.UseVisualStyleBackColor = True
        '
        'cmdAddUpdate
        '
        Me.cmdAddUpdate.Enabled = False
        Me.cmdAddUpdate.Location = New System.Drawing.Point(491, 194)
        Me.cmdAddUpdate.Name = "cmdAddUpdate"
        Me.cmdAddUpdate.Size = New System.Drawing.Size(97, 26)
        Me.cmdAddUpdate.TabIndex = 18
        Me.cmdAddUpdate.Text = "Add"
        Me.cmdAddUpdate.UseVisualStyleBackColor = True
        '
        'objBrowse
        '
        Me.objBrowse.FileName = "OpenFileDialog1"
        '
        'cmdBrowseSetFile
        '
        Me.cmdBrowseSetFile.Location = New System.Drawing.Point(631, 120)
        Me.cmdBrowseSetFile.Name = "cmdBrowseSetFile"
        Me.cmdBrowseSetFile.Size = New System.Drawing.Size(24, 20)
        Me.cmdBrowseSetFile.TabIndex = 19
        Me.cmdBrowseSetFile.Text = "..."
        Me.cmdBrowseSetFile.UseVisualStyleBackColor = True
        '
        'cmdBrowseAltFile
        '
        Me.cmdBrowseAltFile.Location = New System.Drawing.Point(631, 159)
        Me.cmdBrowseAltFile.Name = "cmdBrowseAltFile"
        Me.cmdBrowseAltFile.Size = New System.Drawing.Size(24, 20)
        Me.cmdBrowseAltFile.TabIndex = 20
        Me.cmdBrowseAltFile.Text = "..."
        Me.cmdBrowseAltFile.UseVisualStyleBackColor = True
        '
        'cmdBrowseThemePath
        '
        Me.cmdBrowseThemePath.Location = New System.Drawing.Point(375, 16)
        Me.cmdBrowseThemePath.Name = "cmdBrowseThemePath"
        Me.cmdBrowseThemePath.Size = New System.Drawing.Size(24, 20)
        Me.cmdBrowseThemePath.TabIndex = 21
        Me.cmdBrowseThemePath.Text = "..."
        Me.cmdBrowseThemePath.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(667, 331)
        Me.Controls.Add(Me.cmdBrowseThemePath)
        Me.Controls.Add(Me.cmdBrowseAltFile)
        Me.Controls.Add(Me.cmdBrowseSetFile)
        Me.Controls.Add(Me.cmdAddUpdate)
        Me.Controls.Add(Me.cmdAddFile)
        Me.Controls.Add(Me.cmdAddDate)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.txtAltFile)
        Me.Controls.Add(Me.lblAltFile)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.objCalendar)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.tvwList)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtThemePath)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Moodle Theme Imager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtThemePath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tvwList As System.Windows.Forms.TreeView
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents objCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents lblAltFile As System.Windows.Forms.Label
    Friend WithEvents txtAltFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdAddDate As System.Windows.Forms.Button
    Friend WithEvents cmdAddFile As System.Windows.Forms.Button
    Friend WithEvents cmdAddUpdate As System.Windows.Forms.Button
    Friend WithEvents objBrowse As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdBrowseSetFile As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseAltFile As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseThemePath As System.Windows.Forms.Button
    Friend WithEvents objBrowseThemePath As System.Windows.Forms.FolderBrowserDialog

End Class
