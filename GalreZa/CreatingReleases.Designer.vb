Namespace GalreZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreatingReleases
    Inherits WizardBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreatingReleases))
        Me.btnLocationAdd = New System.Windows.Forms.Button
        Me.txtStep03 = New System.Windows.Forms.TextBox
        Me.lblStep03Heading = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDisplayFolder = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnLocationAdd
        '
        Me.btnLocationAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLocationAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLocationAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLocationAdd.Location = New System.Drawing.Point(274, 36)
        Me.btnLocationAdd.Name = "btnLocationAdd"
        Me.btnLocationAdd.Size = New System.Drawing.Size(88, 23)
        Me.btnLocationAdd.TabIndex = 28
        Me.btnLocationAdd.Text = "&Create"
        '
        'txtStep03
        '
        Me.txtStep03.BackColor = System.Drawing.Color.White
        Me.txtStep03.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStep03.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStep03.Location = New System.Drawing.Point(72, 136)
        Me.txtStep03.Multiline = True
        Me.txtStep03.Name = "txtStep03"
        Me.txtStep03.ReadOnly = True
        Me.txtStep03.Size = New System.Drawing.Size(360, 151)
        Me.txtStep03.TabIndex = 27
        Me.txtStep03.Text = resources.GetString("txtStep03.Text")
        '
        'lblStep03Heading
        '
        Me.lblStep03Heading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep03Heading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep03Heading.Location = New System.Drawing.Point(9, 112)
        Me.lblStep03Heading.Name = "lblStep03Heading"
        Me.lblStep03Heading.Size = New System.Drawing.Size(423, 23)
        Me.lblStep03Heading.TabIndex = 26
        Me.lblStep03Heading.Text = "3. Creating Release Folders"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(696, 984)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(232, 16)
        Me.LinkLabel1.TabIndex = 33
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "More on Managing Projects"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(447, 237)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 11)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Figure: Using your Inbox"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(447, 386)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 22)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Figure: Using Exchange Server " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Public Folders"
        '
        'txtDisplayFolder
        '
        Me.txtDisplayFolder.Location = New System.Drawing.Point(8, 38)
        Me.txtDisplayFolder.Name = "txtDisplayFolder"
        Me.txtDisplayFolder.ReadOnly = True
        Me.txtDisplayFolder.Size = New System.Drawing.Size(227, 21)
        Me.txtDisplayFolder.TabIndex = 38
        Me.txtDisplayFolder.Text = "Choose Folder"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(241, 36)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(27, 23)
        Me.Button1.TabIndex = 39
        Me.Button1.Text = "..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Tutorial_CreateInboxSample
        Me.PictureBox1.Location = New System.Drawing.Point(449, 112)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(161, 122)
        Me.PictureBox1.TabIndex = 40
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImage = My.Resources.Resources.Tutorial_CreateServerSample
        Me.PictureBox2.Location = New System.Drawing.Point(449, 258)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(161, 125)
        Me.PictureBox2.TabIndex = 41
        Me.PictureBox2.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(5, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(201, 13)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "Create a sample 'Northwind' folder"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.btnLocationAdd)
        Me.GroupBox1.Controls.Add(Me.txtDisplayFolder)
        Me.GroupBox1.Location = New System.Drawing.Point(64, 293)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(368, 72)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        '
        'CreatingReleases
        '
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtStep03)
        Me.Controls.Add(Me.lblStep03Heading)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Description = "Creating Releases"
        Me.Name = "CreatingReleases"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents btnLocationAdd As System.Windows.Forms.Button
    Friend WithEvents txtStep03 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDisplayFolder As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblStep03Heading As System.Windows.Forms.Label

End Class
End Namespace
