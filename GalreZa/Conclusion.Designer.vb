Namespace GalreZa
Partial Class Conclusion

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtStep13 As System.Windows.Forms.TextBox
    Friend WithEvents lblStep13Heading As System.Windows.Forms.Label
    Friend WithEvents txtStep12 As System.Windows.Forms.TextBox
    Friend WithEvents lblStep12Heading As System.Windows.Forms.Label
    Friend WithEvents btnReleaseDebriefShow As System.Windows.Forms.Button
    Friend WithEvents txtStep11 As System.Windows.Forms.TextBox
    Friend WithEvents lblStep11Heading As System.Windows.Forms.Label
    Friend WithEvents btnCompleteReleaseShow As System.Windows.Forms.Button
    Friend WithEvents btnInstallPleaseShow As System.Windows.Forms.Button

    ''' <summary>
    '''Required method for Designer support - do not modify 
    '''the contents of this method with the code editor.
    ''' </summary>  
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Conclusion))
        Me.txtStep13 = New System.Windows.Forms.TextBox
        Me.lblStep13Heading = New System.Windows.Forms.Label
        Me.btnInstallPleaseShow = New System.Windows.Forms.Button
        Me.btnCompleteReleaseShow = New System.Windows.Forms.Button
        Me.txtStep12 = New System.Windows.Forms.TextBox
        Me.lblStep12Heading = New System.Windows.Forms.Label
        Me.btnReleaseDebriefShow = New System.Windows.Forms.Button
        Me.txtStep11 = New System.Windows.Forms.TextBox
        Me.lblStep11Heading = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtStep13
        '
        Me.txtStep13.BackColor = System.Drawing.Color.White
        Me.txtStep13.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStep13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStep13.Location = New System.Drawing.Point(72, 336)
        Me.txtStep13.Multiline = True
        Me.txtStep13.Name = "txtStep13"
        Me.txtStep13.ReadOnly = True
        Me.txtStep13.Size = New System.Drawing.Size(479, 56)
        Me.txtStep13.TabIndex = 30
        Me.txtStep13.Text = resources.GetString("txtStep13.Text")
        '
        'lblStep13Heading
        '
        Me.lblStep13Heading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep13Heading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep13Heading.Location = New System.Drawing.Point(9, 320)
        Me.lblStep13Heading.Name = "lblStep13Heading"
        Me.lblStep13Heading.Size = New System.Drawing.Size(576, 23)
        Me.lblStep13Heading.TabIndex = 29
        Me.lblStep13Heading.Text = "13. Send the ""New Version Released"" Email"
        '
        'btnInstallPleaseShow
        '
        Me.btnInstallPleaseShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInstallPleaseShow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnInstallPleaseShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInstallPleaseShow.Location = New System.Drawing.Point(544, 320)
        Me.btnInstallPleaseShow.Name = "btnInstallPleaseShow"
        Me.btnInstallPleaseShow.Size = New System.Drawing.Size(80, 23)
        Me.btnInstallPleaseShow.TabIndex = 36
        Me.btnInstallPleaseShow.Text = "Sh&ow Me..."
        '
        'btnCompleteReleaseShow
        '
        Me.btnCompleteReleaseShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCompleteReleaseShow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCompleteReleaseShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCompleteReleaseShow.Location = New System.Drawing.Point(544, 240)
        Me.btnCompleteReleaseShow.Name = "btnCompleteReleaseShow"
        Me.btnCompleteReleaseShow.Size = New System.Drawing.Size(81, 23)
        Me.btnCompleteReleaseShow.TabIndex = 46
        Me.btnCompleteReleaseShow.Text = "S&how Me..."
        '
        'txtStep12
        '
        Me.txtStep12.BackColor = System.Drawing.Color.White
        Me.txtStep12.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStep12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStep12.Location = New System.Drawing.Point(72, 264)
        Me.txtStep12.Multiline = True
        Me.txtStep12.Name = "txtStep12"
        Me.txtStep12.ReadOnly = True
        Me.txtStep12.Size = New System.Drawing.Size(520, 48)
        Me.txtStep12.TabIndex = 45
        Me.txtStep12.Text = "Once the debrief with the manager and client is deemed completed, the release fol" & _
        "der is zs'ed. This is to ensure that new incidents are not posted in this folder" & _
        " but in the future releases."
        '
        'lblStep12Heading
        '
        Me.lblStep12Heading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep12Heading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep12Heading.Location = New System.Drawing.Point(9, 240)
        Me.lblStep12Heading.Name = "lblStep12Heading"
        Me.lblStep12Heading.Size = New System.Drawing.Size(576, 23)
        Me.lblStep12Heading.TabIndex = 44
        Me.lblStep12Heading.Text = "12. Rename the Release Folder to ""zs"""
        '
        'btnReleaseDebriefShow
        '
        Me.btnReleaseDebriefShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReleaseDebriefShow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnReleaseDebriefShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReleaseDebriefShow.Location = New System.Drawing.Point(543, 112)
        Me.btnReleaseDebriefShow.Name = "btnReleaseDebriefShow"
        Me.btnReleaseDebriefShow.Size = New System.Drawing.Size(81, 23)
        Me.btnReleaseDebriefShow.TabIndex = 49
        Me.btnReleaseDebriefShow.Text = "&Show Me..."
        '
        'txtStep11
        '
        Me.txtStep11.BackColor = System.Drawing.Color.White
        Me.txtStep11.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStep11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStep11.Location = New System.Drawing.Point(72, 136)
        Me.txtStep11.Multiline = True
        Me.txtStep11.Name = "txtStep11"
        Me.txtStep11.ReadOnly = True
        Me.txtStep11.Size = New System.Drawing.Size(489, 88)
        Me.txtStep11.TabIndex = 48
        Me.txtStep11.Text = resources.GetString("txtStep11.Text")
        '
        'lblStep11Heading
        '
        Me.lblStep11Heading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep11Heading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep11Heading.Location = New System.Drawing.Point(9, 112)
        Me.lblStep11Heading.Name = "lblStep11Heading"
        Me.lblStep11Heading.Size = New System.Drawing.Size(576, 23)
        Me.lblStep11Heading.TabIndex = 47
        Me.lblStep11Heading.Text = "11. Send the ""Release Debrief"" after Testing"
        '
        'Conclusion
        '
        Me.Controls.Add(Me.btnReleaseDebriefShow)
        Me.Controls.Add(Me.txtStep11)
        Me.Controls.Add(Me.lblStep11Heading)
        Me.Controls.Add(Me.btnCompleteReleaseShow)
        Me.Controls.Add(Me.txtStep12)
        Me.Controls.Add(Me.lblStep12Heading)
        Me.Controls.Add(Me.btnInstallPleaseShow)
        Me.Controls.Add(Me.txtStep13)
        Me.Controls.Add(Me.lblStep13Heading)
        Me.Description = "Conlusion"
        Me.Name = "Conclusion"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
End Namespace
