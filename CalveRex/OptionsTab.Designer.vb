Namespace CalveRex
Partial Class OptionsTab
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(OptionsTab))
        Me.btnOptions = New System.Windows.Forms.Button
        Me.lnkMore = New System.Windows.Forms.LinkLabel
        Me.lblVersion = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblIncidentHidden = New System.Windows.Forms.Label
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.pnlOptionsOuter = New System.Windows.Forms.Panel
        Me.lblOptionsSection = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.lblSeparator2 = New System.Windows.Forms.Label
        Me.pnlOptionsInner = New System.Windows.Forms.Panel
        Me.lblConfigure = New System.Windows.Forms.Label
        Me.pnlAboutOuter = New System.Windows.Forms.Panel
        Me.lblAboutSection = New System.Windows.Forms.Label
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.lblSeparator1 = New System.Windows.Forms.Label
        Me.pnlAboutInner = New System.Windows.Forms.Panel
        Me.lblAboutMsg1 = New System.Windows.Forms.Label
        Me.lblAboutMsg2 = New System.Windows.Forms.Label
        Me.pnlTop.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.pnlOptionsOuter.SuspendLayout()
        Me.pnlOptionsInner.SuspendLayout()
        Me.pnlAboutOuter.SuspendLayout()
        Me.pnlAboutInner.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOptions
        '
        Me.btnOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOptions.Location = New System.Drawing.Point(261, 13)
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.TabIndex = 11
        Me.btnOptions.Text = "&Options..."
        '
        'lnkMore
        '
        Me.lnkMore.Location = New System.Drawing.Point(0, 112)
        Me.lnkMore.Name = "lnkMore"
        Me.lnkMore.TabIndex = 18
        Me.lnkMore.TabStop = True
        Me.lnkMore.Text = "More"
        '
        'lblVersion
        '
        Me.lblVersion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblVersion.Location = New System.Drawing.Point(8, 344)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.TabIndex = 19
        Me.lblVersion.Tag = "Version {0}"
        Me.lblVersion.Text = "Version {0}"
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlTop.Controls.Add(Me.PictureBox1)
        Me.pnlTop.Controls.Add(Me.lblIncidentHidden)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(416, 88)
        Me.pnlTop.TabIndex = 20
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(200, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(216, 56)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblIncidentHidden
        '
        Me.lblIncidentHidden.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIncidentHidden.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblIncidentHidden.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblIncidentHidden.Location = New System.Drawing.Point(0, 86)
        Me.lblIncidentHidden.Name = "lblIncidentHidden"
        Me.lblIncidentHidden.Size = New System.Drawing.Size(416, 2)
        Me.lblIncidentHidden.TabIndex = 2
        Me.lblIncidentHidden.Text = "Incident"
        '
        'pnlBottom
        '
        Me.pnlBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBottom.Controls.Add(Me.pnlOptionsOuter)
        Me.pnlBottom.Controls.Add(Me.pnlAboutOuter)
        Me.pnlBottom.Location = New System.Drawing.Point(0, 88)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(416, 240)
        Me.pnlBottom.TabIndex = 21
        '
        'pnlOptionsOuter
        '
        Me.pnlOptionsOuter.Controls.Add(Me.lblOptionsSection)
        Me.pnlOptionsOuter.Controls.Add(Me.PictureBox2)
        Me.pnlOptionsOuter.Controls.Add(Me.lblSeparator2)
        Me.pnlOptionsOuter.Controls.Add(Me.pnlOptionsInner)
        Me.pnlOptionsOuter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOptionsOuter.Location = New System.Drawing.Point(0, 152)
        Me.pnlOptionsOuter.Name = "pnlOptionsOuter"
        Me.pnlOptionsOuter.Size = New System.Drawing.Size(416, 88)
        Me.pnlOptionsOuter.TabIndex = 3
        '
        'lblOptionsSection
        '
        Me.lblOptionsSection.AutoSize = True
        Me.lblOptionsSection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblOptionsSection.Location = New System.Drawing.Point(16, 16)
        Me.lblOptionsSection.Name = "lblOptionsSection"
        Me.lblOptionsSection.Size = New System.Drawing.Size(43, 16)
        Me.lblOptionsSection.TabIndex = 0
        Me.lblOptionsSection.Text = "Options"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(24, 40)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 40
        Me.PictureBox2.TabStop = False
        '
        'lblSeparator2
        '
        Me.lblSeparator2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSeparator2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSeparator2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSeparator2.Location = New System.Drawing.Point(16, 24)
        Me.lblSeparator2.Name = "lblSeparator2"
        Me.lblSeparator2.Size = New System.Drawing.Size(392, 2)
        Me.lblSeparator2.TabIndex = 1
        '
        'pnlOptionsInner
        '
        Me.pnlOptionsInner.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlOptionsInner.Controls.Add(Me.lblConfigure)
        Me.pnlOptionsInner.Controls.Add(Me.btnOptions)
        Me.pnlOptionsInner.Location = New System.Drawing.Point(72, 24)
        Me.pnlOptionsInner.Name = "pnlOptionsInner"
        Me.pnlOptionsInner.Size = New System.Drawing.Size(336, 64)
        Me.pnlOptionsInner.TabIndex = 2
        '
        'lblConfigure
        '
        Me.lblConfigure.AutoSize = True
        Me.lblConfigure.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblConfigure.Location = New System.Drawing.Point(0, 16)
        Me.lblConfigure.Name = "lblConfigure"
        Me.lblConfigure.Size = New System.Drawing.Size(168, 16)
        Me.lblConfigure.TabIndex = 1
        Me.lblConfigure.Text = "Configure CYVETO eXtreme Emails!"
        '
        'pnlAboutOuter
        '
        Me.pnlAboutOuter.Controls.Add(Me.lblAboutSection)
        Me.pnlAboutOuter.Controls.Add(Me.PictureBox5)
        Me.pnlAboutOuter.Controls.Add(Me.lblSeparator1)
        Me.pnlAboutOuter.Controls.Add(Me.pnlAboutInner)
        Me.pnlAboutOuter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAboutOuter.Location = New System.Drawing.Point(0, 0)
        Me.pnlAboutOuter.Name = "pnlAboutOuter"
        Me.pnlAboutOuter.Size = New System.Drawing.Size(416, 152)
        Me.pnlAboutOuter.TabIndex = 2
        '
        'lblAboutSection
        '
        Me.lblAboutSection.AutoSize = True
        Me.lblAboutSection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAboutSection.Location = New System.Drawing.Point(16, 16)
        Me.lblAboutSection.Name = "lblAboutSection"
        Me.lblAboutSection.Size = New System.Drawing.Size(34, 16)
        Me.lblAboutSection.TabIndex = 0
        Me.lblAboutSection.Text = "About"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(24, 40)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox5.TabIndex = 40
        Me.PictureBox5.TabStop = False
        '
        'lblSeparator1
        '
        Me.lblSeparator1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSeparator1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSeparator1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSeparator1.Location = New System.Drawing.Point(16, 24)
        Me.lblSeparator1.Name = "lblSeparator1"
        Me.lblSeparator1.Size = New System.Drawing.Size(392, 2)
        Me.lblSeparator1.TabIndex = 1
        '
        'pnlAboutInner
        '
        Me.pnlAboutInner.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAboutInner.Controls.Add(Me.lblAboutMsg1)
        Me.pnlAboutInner.Controls.Add(Me.lblAboutMsg2)
        Me.pnlAboutInner.Controls.Add(Me.lnkMore)
        Me.pnlAboutInner.Location = New System.Drawing.Point(72, 24)
        Me.pnlAboutInner.Name = "pnlAboutInner"
        Me.pnlAboutInner.Size = New System.Drawing.Size(336, 128)
        Me.pnlAboutInner.TabIndex = 2
        '
        'lblAboutMsg1
        '
        Me.lblAboutMsg1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAboutMsg1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAboutMsg1.Location = New System.Drawing.Point(0, 16)
        Me.lblAboutMsg1.Name = "lblAboutMsg1"
        Me.lblAboutMsg1.Size = New System.Drawing.Size(336, 16)
        Me.lblAboutMsg1.TabIndex = 1
        Me.lblAboutMsg1.Text = "Turn your Inbox into a task-tracking system with CYVETO eXtreme Emails!"
        '
        'lblAboutMsg2
        '
        Me.lblAboutMsg2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAboutMsg2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAboutMsg2.Location = New System.Drawing.Point(0, 40)
        Me.lblAboutMsg2.Name = "lblAboutMsg2"
        Me.lblAboutMsg2.Size = New System.Drawing.Size(336, 72)
        Me.lblAboutMsg2.TabIndex = 1
        Me.lblAboutMsg2.Text = "Don抰 let your Inbox get out of control. Manage your email effectively with CYVETO eX" & _
            "treme Emails! Allocate tasks, set priorities, assign due dates and get Progress Re" & _
            "ports without re-entering any data and working in the familiar Microsoft Outlook " & _
            "environment. Written in .NET, this Outlook COM Add-In lets you take control of y" & _
            "our email. "
        '
        'OptionsTab
        '
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.pnlBottom)
        Me.Name = "OptionsTab"
        Me.Size = New System.Drawing.Size(416, 368)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlOptionsOuter.ResumeLayout(False)
        Me.pnlOptionsInner.ResumeLayout(False)
        Me.pnlAboutOuter.ResumeLayout(False)
        Me.pnlAboutInner.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOptions As System.Windows.Forms.Button
    Friend WithEvents lnkMore As System.Windows.Forms.LinkLabel
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlOptionsOuter As System.Windows.Forms.Panel
    Friend WithEvents lblOptionsSection As System.Windows.Forms.Label
    Friend WithEvents pnlOptionsInner As System.Windows.Forms.Panel
    Friend WithEvents lblConfigure As System.Windows.Forms.Label
    Friend WithEvents pnlAboutOuter As System.Windows.Forms.Panel
    Friend WithEvents lblAboutSection As System.Windows.Forms.Label
    Friend WithEvents pnlAboutInner As System.Windows.Forms.Panel
    Friend WithEvents lblAboutMsg1 As System.Windows.Forms.Label
    Friend WithEvents lblAboutMsg2 As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblIncidentHidden As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents lblSeparator2 As System.Windows.Forms.Label
    Friend WithEvents lblSeparator1 As System.Windows.Forms.Label

End Class
End Namespace
