Imports System.Text.RegularExpressions
Namespace GalreZa
''' <summary>
''' Holds the developer's note and writes it as a red HTML table at the top of the body, either to
''' every item in the current explorer selection or to the one item passed to the constructor.
''' </summary>
Public Class DevNotesForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

    Private currentOutlookApp As CYVETO.Framework.VSTO.Outlook.Objects.ApplicationObject = ThisApplication.CYVETOOutlookInstance
    ''' <summary>
    ''' Read once, when the form is constructed, and used by both the load handler and SaveDevNotes
    ''' whenever no item was passed in.
    ''' </summary>
    Private selection As CYVETO.Framework.VSTO.Outlook.Objects.Selection = currentOutlookApp.ActiveExplorer.Selection
    ''' <summary>
    ''' SaveDevNotes builds the converted note here by appending to it, so it must be empty before
    ''' each save; the Apply handler empties it after saving.
    ''' </summary>
    Private DevNotesHtmlString As String = String.Empty
    Dim _myMailItem As OutlookItem = Nothing
    ''' <summary>
    ''' Set by Apply and cleared again by any edit to the notes, so OK saves only text that Apply
    ''' has not already written.
    ''' </summary>
    Dim IsSaved As Boolean = False

    Public Sub New()
        ' We need to parse an outlook mail item from selection.
        ' Don't change this constructor.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' With an item supplied, the load handler and SaveDevNotes use it instead of the selection.
    ''' </summary>
    Public Sub New(ByVal myMailItem As OutlookItem)
        ' one has been parsed to us.
        _myMailItem = myMailItem
        InitializeComponent()
    End Sub

    Private Sub DevNotesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The date is fixed when the form loads, but the time in the stamp is read later, at save
        ' time.
        txtDate.Text = Date.Now.ToString("dd/MM/yyyy")

        ' The check reads My.Settings, but the default (the Windows user name) is written to
        ' Configuration, which also supplies the text box.
        If My.Settings.NoteDeveloperName = String.Empty Then
            Configuration.NoteDeveloperName = Environment.UserName
        End If
        txtDeveloperName.Text = Configuration.NoteDeveloperName

        btnOK.Enabled = False
        btnApply.Enabled = False

        Dim selectedItem As CYVETO.Framework.VSTO.Outlook.Objects.Item
        If _myMailItem Is Nothing Then
            ' Each selected item overwrites the subject box, so with three items selected only the
            ' last one's subject is shown.
            For Each selectedItem In selection
                txtEmailSubject.Text = selectedItem.Subject
            Next
        Else
            txtEmailSubject.Text = _myMailItem.Subject
        End If
    End Sub

    ''' <summary>
    ''' Finds the body tag, case-insensitively, and inserts the text next to it; if no tag matches,
    ''' the body is returned unchanged.
    ''' </summary>
    Private Function InsertTextToEmailBody(ByVal Email As String, ByVal TextToInsert As String, ByVal Top As Boolean) As String
        Dim regexStartOfBody As Regex
        Dim BodyText As String
        Dim MatchResult As Match

        If Top = True Then
            BodyText = "<BODY[^>]*>"
        Else
            BodyText = "</BODY>"
        End If

        regexStartOfBody = New Regex(BodyText, RegexOptions.IgnoreCase)
        MatchResult = regexStartOfBody.Match(Email)

        If MatchResult.Success Then
            If Top Then
                ' Right after the body tag, which ends at its first ">" (a body on one line goes on
                ' after the tag).
                Email = Email.Insert(MatchResult.Index + MatchResult.Length, TextToInsert)
            Else
                Email = Email.Insert(MatchResult.Index - 1, TextToInsert)
            End If
        End If

        Return Email
    End Function

    Private Function EncodeHtmlText(ByVal Text As String) As String
        Return Text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
    End Function

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Play the sound.
        basCYVETOUtils.ProvideFeedbackWithSound(basCYVETOUtils.Sound.ClickSound)
        Me.Close()
    End Sub

    Private Sub SaveDevNotes()
        Dim OpeningTag, ClosingTag As String
        Dim selectedItem As CYVETO.Framework.VSTO.Outlook.Objects.Item
        Dim MyOutlookItem As OutlookItem
        ' The entities make the DevNotes tag show as visible red text in the mail, rather than
        ' being read as markup.
        OpeningTag = "<FONT color=#ff0000 SIZE=2 FACE=""Arial"">&lt;DevNotes Name=""" & EncodeHtmlText(txtDeveloperName.Text) & """ Date=""" & EncodeHtmlText(txtDate.Text) & """ Time=""" & Date.Now.ToShortTimeString & """&gt;</FONT>"
        ClosingTag = "<FONT color=#ff0000 SIZE=2 FACE=""Arial"">&lt;/DevNotes&gt;</FONT>"
        ReplaceEnterWithBRTag(EncodeHtmlText(txtDeveloperNotes.Text), DevNotesHtmlString)
        Dim StringToInsert As String
        StringToInsert = "<table width=""100%""><tr><td colspan=2>" & OpeningTag & "</td></tr><tr><td width=""5%""></td><td><FONT color=#ff0000 SIZE=2 FACE=""Arial"">" & DevNotesHtmlString & "</FONT></td></tr><tr><td colspan=2>" & ClosingTag & "</td></tr></table>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"

        ' If the dev notes form was not invoked via the oom, we need to check the current selection.
        If _myMailItem Is Nothing Then
            ' Selection being the current selection in the application.
            For Each selectedItem In selection
                MyOutlookItem = OutlookItem.Create(selectedItem)
                ' Every selected item is wrapped, changed and saved on its own; an item type the
                ' wrapper does not support is skipped.
                If MyOutlookItem IsNot Nothing Then
                    MyOutlookItem.HTMLBody = InsertTextToEmailBody(MyOutlookItem.HTMLBody, StringToInsert, True)
                    MyOutlookItem.Save()
                End If
            Next
        Else
            ' Ok. We have a mail item to work with via the oom.
            ' Refine the HTMLBody, save, and we're outta here!
            _myMailItem.HTMLBody = InsertTextToEmailBody(_myMailItem.HTMLBody, StringToInsert, True)
            _myMailItem.Save()
        End If

        Configuration.NoteDeveloperName = txtDeveloperName.Text


    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Play the sound.
        basCYVETOUtils.ProvideFeedbackWithSound(basCYVETOUtils.Sound.ClickSound)
        If txtDeveloperNotes.Text <> String.Empty Then
            ' If Apply already wrote this text, OK closes without writing it a second time.
            If Not IsSaved Then SaveDevNotes()
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps each line feed and adds a BR after it, so "a" LF "b" becomes "a" LF "&lt;BR&gt;b"; the
    ''' result is appended to whatever OutputString already holds.
    ''' </summary>
    Private Sub ReplaceEnterWithBRTag(ByVal InputString As String, ByRef OutputString As String)
        Dim Letter As Char
        For Each Letter In InputString.ToCharArray()
            OutputString = OutputString & Letter.ToString
            If Letter = ChrW(10) Then
                OutputString = OutputString & "<BR>"
            End If
        Next
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' Play the sound.
        basCYVETOUtils.ProvideFeedbackWithSound(basCYVETOUtils.Sound.ClickSound)
        If txtDeveloperNotes.Text <> String.Empty Then
            SaveDevNotes()
            IsSaved = True
            btnApply.Enabled = False
            ' Clearing the text raises TextChanged, which disables both buttons; the next lines
            ' then re-enable OK so the dialog can be closed.
            txtDeveloperNotes.Text = String.Empty
            DevNotesHtmlString = String.Empty
            btnOK.Enabled = True
        End If
    End Sub

    Private Sub txtDeveloperNotes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDeveloperNotes.TextChanged
        If txtDeveloperNotes.Text <> String.Empty Then
            btnApply.Enabled = True
            btnOK.Enabled = True
            ' Any edit after an Apply makes the new text eligible for saving again.
            IsSaved = False
        Else
            btnOK.Enabled = False
            btnApply.Enabled = False
        End If
    End Sub

    Private Sub DevNotesForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtDeveloperNotes.Focus()
    End Sub

    Private Sub lblAddNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAddNotes.Click
    End Sub


    Public Sub CreateMyRichTextBox()
        Dim TextBox1 As New RichTextBox
    End Sub

    '*****************************************************************
    '::
    '::  This routine is called whenever the Form is resized. All
    '::  we are doing here is resizing the text boxes to match the
    '::  width of the RichTextBox.
    '::
    '*****************************************************************

    Private Sub DevNotesForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' With a notes box 400 wide, the name box becomes 200, the date box CInt(133.33) = 133,
        ' and the subject box 400.
        txtDeveloperName.Width = CInt(txtDeveloperNotes.Width / 2)
        txtDate.Width = CInt(txtDeveloperNotes.Width / 3)
        txtEmailSubject.Width = txtDeveloperNotes.Width
    End Sub

End Class
End Namespace
