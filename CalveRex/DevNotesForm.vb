Option Strict Off
Option Explicit On 

Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.eXtremeEmails.WindowsUI
Imports CYVETO.eXtremeEmails.Common

Namespace CalveRex
#Region " Developer Notes form"
''' <summary>
''' Dialog that inserts one stamped, red note block at the top of the HTML body of each item in the
''' active explorer selection or, when an item was passed to the constructor, of that item alone.
''' </summary>
Public Class DevNotesForm

#Region " Windows Form Designer generated code "


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The given item replaces the selection as the target, both for the subject shown on load and
    ''' for the body that is rewritten on save.
    ''' </summary>
    Public Sub New(ByVal myMailItem As OutlookItem)

        _myMailItem = myMailItem

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
#End Region

#Region " Class variables "
    Private currentOutlookApp As CYVETO.Framework.VSTO.Outlook.Objects.ApplicationObject = ThisAddIn.CYVETOOutlookInstance
    ''' <summary>
    ''' Read once, when the form is constructed, so the items that get written are those selected
    ''' when the dialog was created.
    ''' </summary>
    Private selection As CYVETO.Framework.VSTO.Outlook.Objects.Selection = currentOutlookApp.ActiveExplorer.Selection
    ''' <summary>
    ''' Receives the converted note text by appending, so it must be empty before each save; Apply
    ''' clears it afterwards.
    ''' </summary>
    Private DevNotesHtmlString As String = String.Empty
    Private _myMailItem As OutlookItem = Nothing

    ''' <summary>
    ''' True after Apply until the notes text changes again, so that OK does not insert the same
    ''' note a second time.
    ''' </summary>
    Private IsSaved As Boolean = False
#End Region

    Private Sub DevNotesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myMailItem As CYVETO.Framework.VSTO.Outlook.Objects.Item

        ' The date uses a fixed day/month/year pattern, while the time stamp in SaveDevNotes uses
        ' the culture's short time format.
        txtDate.Text = System.DateTime.Now.ToString("dd/MM/yyyy")
        Me.Text = "Developer Notes - " + basGlobals.strProductName + " " + basGlobals.strVersion

        ' get the developer name from the setting
        If My.Settings.NoteDeveloperName = String.Empty Then
            ' When no name is stored yet, the Windows user name becomes the default.
            Configuration.NoteDeveloperName = Environment.UserName
        End If

        txtDeveloperName.Text = Configuration.NoteDeveloperName

        btnOK.Enabled = False
        btnApply.Enabled = False

        If _myMailItem Is Nothing Then

            ' Each pass overwrites the field, so with several items selected the last item's
            ' subject is shown; with none selected, the field is left as designed.
            For Each myMailItem In selection

                txtEmailSubject.Text = myMailItem.Subject

            Next

        Else

            txtEmailSubject.Text = _myMailItem.Subject

        End If

    End Sub

    ''' <summary>
    ''' Finds the first body tag (or the closing tag) case-insensitively and inserts the text next
    ''' to it. If there is no match, the string is returned unchanged.
    ''' </summary>
    Private Function InsertTextToEmailBody(ByVal Email As String, _
                                            ByVal TextToInsert As String, _
                                            ByVal Top As Boolean) As String

        Dim RE As System.Text.RegularExpressions.Regex
        Dim Match As System.Text.RegularExpressions.Match
        Dim RegularExpression As String
        Dim RegOptions As System.Text.RegularExpressions.RegexOptions

        If Top Then
            ' [^>]* stops at the first '>', so in "<BODY><P>x</P>" only "<BODY>" matches.
            RegularExpression = "<BODY[^>]*>"
        Else
            RegularExpression = "</BODY>"
        End If

        RegOptions = System.Text.RegularExpressions.RegexOptions.IgnoreCase

        RE = New System.Text.RegularExpressions.Regex(RegularExpression, RegOptions)

        Match = RE.Match(Email)

        If Match.Success Then
            If Top Then
                ' Inserts right after the match: for "<BODY>Xy", the index is 0 and the
                ' length is 6, so the text goes in at 6, before the X.
                Email = Email.Insert(Match.Index + Match.Length, TextToInsert)
            Else
                Email = Email.Insert(Match.Index - 1, TextToInsert)
            End If
        End If

        Return Email

    End Function

    Private Function EncodeHtmlText(ByVal Text As String) As String
        Return Text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        SoundHelper.ProvideFeedbackWithSound(Sound.ContextMenuClick)
        Me.Close()
    End Sub

    Private Sub SaveDevNotes()
        Dim StartDevNotesTag As String
        Dim EndDevNotesTag As String
        Dim DevNotesEntryTag As String
        Dim myMailItem As CYVETO.Framework.VSTO.Outlook.Objects.Item
        Dim myOutlookMailItem As OutlookItem


        ' The note marker is written as escaped text, so it shows as visible red text rather than
        ' as a tag.
        StartDevNotesTag = "<FONT color=#ff0000 SIZE=2 FACE=""Arial"">&lt;DevNotes" + _
                    " Name=""" + EncodeHtmlText(txtDeveloperName.Text) + """ Date=""" + EncodeHtmlText(txtDate.Text) + _
                    """ Time=""" + _
                    System.DateTime.Now.ToShortTimeString + """&gt;</FONT>"
        EndDevNotesTag = "<FONT color=#ff0000 SIZE=2 FACE=""Arial"">&lt;/DevNotes&gt;</FONT>"

        ReplaceEnterWithBRTag(EncodeHtmlText(txtDeveloperNotes.Text), DevNotesHtmlString)

        DevNotesEntryTag = "<table width=""100%""><tr><td colspan=2>" + StartDevNotesTag + "</td></tr><tr><td width=""5%""></td><td><FONT" + _
                    " color=#ff0000 SIZE=2 FACE=""Arial"">" + DevNotesHtmlString + _
                   "</FONT></td></tr><tr><td colspan=2>" + EndDevNotesTag + "</td></tr></table>&nbsp;" + _
                   "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"


        If _myMailItem Is Nothing Then

            For Each myMailItem In selection

                ' Each selected entry is wrapped, then its body is rewritten and saved one item at
                ' a time.
                myOutlookMailItem = OutlookItem.Create(myMailItem)

                If myOutlookMailItem IsNot Nothing Then
                    myOutlookMailItem.HTMLBody = InsertTextToEmailBody(myOutlookMailItem.HTMLBody, DevNotesEntryTag, True)

                    ' save the mail
                    myOutlookMailItem.Save()
                End If

            Next
        Else
            _myMailItem.HTMLBody = InsertTextToEmailBody(_myMailItem.HTMLBody, DevNotesEntryTag, True)
        End If

        ' Stored after every save, so the next dialog opens with this name.
        Configuration.NoteDeveloperName = txtDeveloperName.Text

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        SoundHelper.ProvideFeedbackWithSound(Sound.ContextMenuClick)
        ' OK saves only when there is text that has not already been applied, and it always closes
        ' the form.
        If Not txtDeveloperNotes.Text = String.Empty Then
            If Not IsSaved Then
                SaveDevNotes()

            End If

        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies every character and adds "&lt;BR&gt;" after each carriage return, so "a" CR "b"
    ''' becomes "a" CR "&lt;BR&gt;b".
    ''' </summary>
    Private Sub ReplaceEnterWithBRTag(ByVal InputString As String, ByRef OutputString As String)
        Dim ch As Char

        For Each ch In InputString.ToCharArray
            OutputString = OutputString & ch.ToString()
            If ch = Chr(13) Then
                OutputString = OutputString + "<BR>"
            End If

        Next

    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        SoundHelper.ProvideFeedbackWithSound(Sound.ContextMenuClick)
        If Not txtDeveloperNotes.Text = String.Empty Then

            SaveDevNotes()

            IsSaved = True
            btnApply.Enabled = False

            ' Clearing the text fires TextChanged, which disables both buttons but leaves IsSaved
            ' true.
            txtDeveloperNotes.Text = String.Empty
            DevNotesHtmlString = String.Empty

            ' Must come after the clear above, which has just disabled OK.
            btnOK.Enabled = True

        End If

    End Sub

    Private Sub txtDeveloperNotes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeveloperNotes.TextChanged
        If Not txtDeveloperNotes.Text = String.Empty Then
            btnApply.Enabled = True
            btnOK.Enabled = True
            IsSaved = False
        Else
            btnOK.Enabled = False
            btnApply.Enabled = False
        End If
    End Sub

    Private Sub DevNotesForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        txtDeveloperNotes.Focus()
    End Sub

    Private Sub lblAddNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAddNotes.Click

    End Sub

    Public Sub CreateMyRichTextBox()

        Dim RTF As New RichTextBox

    End Sub

    ''' <summary>
    ''' Widths follow the notes box, which is anchored on all sides. A width of 400 gives a name box
    ''' of 200, a date box of 133 and a subject box of 400.
    ''' </summary>
    Private Sub DevNotesForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        txtDeveloperName.Width = CInt(txtDeveloperNotes.Width / 2)
        txtDate.Width = CInt(txtDeveloperNotes.Width / 3)
        txtEmailSubject.Width = txtDeveloperNotes.Width

    End Sub
End Class
#End Region
End Namespace
