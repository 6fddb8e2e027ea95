Namespace CalveRex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReleaseFoldersSelectionForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.panel = New System.Windows.Forms.Panel
        Me.chklbxReleaseFolders = New System.Windows.Forms.CheckedListBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblCaption = New System.Windows.Forms.Label
        Me.txtCaption = New System.Windows.Forms.TextBox
        Me.lblOptions = New System.Windows.Forms.Label
        Me.lblAmountSelected = New System.Windows.Forms.Label
        Me.chkSelectAll = New System.Windows.Forms.CheckBox
        Me.chkMergedEmails = New System.Windows.Forms.CheckBox
        Me.panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'panel
        '
        Me.panel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panel.Controls.Add(Me.chklbxReleaseFolders)
        Me.panel.Location = New System.Drawing.Point(16, 49)
        Me.panel.Name = "panel"
        Me.panel.Size = New System.Drawing.Size(400, 204)
        Me.panel.TabIndex = 0
        '
        'chklbxReleaseFolders
        '
        Me.chklbxReleaseFolders.CheckOnClick = True
        Me.chklbxReleaseFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chklbxReleaseFolders.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chklbxReleaseFolders.FormattingEnabled = True
        Me.chklbxReleaseFolders.HorizontalScrollbar = True
        Me.chklbxReleaseFolders.Location = New System.Drawing.Point(0, 0)
        Me.chklbxReleaseFolders.Name = "chklbxReleaseFolders"
        Me.chklbxReleaseFolders.ScrollAlwaysVisible = True
        Me.chklbxReleaseFolders.Size = New System.Drawing.Size(400, 196)
        Me.chklbxReleaseFolders.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(237, 340)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(341, 340)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaption.Location = New System.Drawing.Point(13, 13)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(100, 13)
        Me.lblCaption.TabIndex = 3
        Me.lblCaption.Text = "Select Folder(s):"
        '
        'txtCaption
        '
        Me.txtCaption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCaption.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaption.Location = New System.Drawing.Point(119, 13)
        Me.txtCaption.Multiline = True
        Me.txtCaption.Name = "txtCaption"
        Me.txtCaption.ReadOnly = True
        Me.txtCaption.Size = New System.Drawing.Size(298, 30)
        Me.txtCaption.TabIndex = 4
        Me.txtCaption.Text = "You have selected a project folder containing multiple releases. Please select in" & _
            "dividual releases for reports."
        '
        'lblOptions
        '
        Me.lblOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblOptions.AutoSize = True
        Me.lblOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptions.Location = New System.Drawing.Point(13, 286)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(54, 13)
        Me.lblOptions.TabIndex = 5
        Me.lblOptions.Text = "Options:"
        '
        'lblAmountSelected
        '
        Me.lblAmountSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAmountSelected.AutoSize = True
        Me.lblAmountSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmountSelected.Location = New System.Drawing.Point(13, 256)
        Me.lblAmountSelected.Name = "lblAmountSelected"
        Me.lblAmountSelected.Size = New System.Drawing.Size(148, 13)
        Me.lblAmountSelected.TabIndex = 6
        Me.lblAmountSelected.Text = "0 Folder(s) Currently Selected."
        '
        'chkSelectAll
        '
        Me.chkSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelectAll.Location = New System.Drawing.Point(84, 286)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(117, 17)
        Me.chkSelectAll.TabIndex = 7
        Me.chkSelectAll.Text = "Select All Releases"
        Me.chkSelectAll.UseVisualStyleBackColor = True
        '
        'chkMergedEmails
        '
        Me.chkMergedEmails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkMergedEmails.AutoSize = True
        Me.chkMergedEmails.Checked = True
        Me.chkMergedEmails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMergedEmails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMergedEmails.Location = New System.Drawing.Point(84, 309)
        Me.chkMergedEmails.Name = "chkMergedEmails"
        Me.chkMergedEmails.Size = New System.Drawing.Size(227, 17)
        Me.chkMergedEmails.TabIndex = 8
        Me.chkMergedEmails.Text = "Merge Results (valid only for e-mail reports)"
        Me.chkMergedEmails.UseVisualStyleBackColor = True
        '
        'ReleaseFoldersSelectionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 375)
        Me.Controls.Add(Me.chkMergedEmails)
        Me.Controls.Add(Me.chkSelectAll)
        Me.Controls.Add(Me.lblAmountSelected)
        Me.Controls.Add(Me.lblOptions)
        Me.Controls.Add(Me.txtCaption)
        Me.Controls.Add(Me.lblCaption)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.panel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(440, 400)
        Me.Name = "ReleaseFoldersSelectionForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CYVETO eXtremeEmails ! - Select  Individual Releases."
        Me.panel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents panel As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chklbxReleaseFolders As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents txtCaption As System.Windows.Forms.TextBox
    Friend WithEvents lblOptions As System.Windows.Forms.Label
    Friend WithEvents lblAmountSelected As System.Windows.Forms.Label
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkMergedEmails As System.Windows.Forms.CheckBox

End Class
End Namespace
