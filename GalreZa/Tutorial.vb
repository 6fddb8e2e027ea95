Namespace GalreZa
''' <summary>
''' The tutorial wizard: a window that shows GalreZa's pages one at a time (Welcome,
''' CreatingReleases, AllocatingIncidents, CreatingReleasePlan, CompletingReleases, Conclusion)
''' with Back, Next, Finish and Cancel. It is modeless; Finish, Cancel and the close box close and
''' dispose it, which is what Sample.IsTutorialOpen tests through IsDisposed.
''' </summary>
Public Class Tutorial

    Private ReadOnly mWelcome As Welcome
    Private ReadOnly mPages As List(Of WizardBase)
    Private mPageIndex As Integer

    Public Sub New()
        InitializeComponent()

        mWelcome = New Welcome
        mPages = New List(Of WizardBase)(New WizardBase() {mWelcome, New CreatingReleases, New AllocatingIncidents, _
            New CreatingReleasePlan, New CompletingReleases, New Conclusion})
        ShowPage(0)
    End Sub

    ''' <summary>
    ''' The first page; callers hide its "Don't show this again" box when the user started the
    ''' tutorial by hand.
    ''' </summary>
    Public ReadOnly Property Welcome() As Welcome
        Get
            Return mWelcome
        End Get
    End Property

    ''' <summary>
    ''' Shows the wizard, or brings it to the front when it is already showing.
    ''' </summary>
    Public Sub Start()
        If Not Me.Visible Then
            Me.Show()
        End If
        Me.Activate()
        Me.BringToFront()
    End Sub

    Private Sub ShowPage(ByVal index As Integer)
        If pnlPage.Controls.Count > 0 Then
            Dim previous As WizardBase = mPages(mPageIndex)
            RemoveHandler previous.BackButtonState.Changed, AddressOf PageButtonState_Changed
            RemoveHandler previous.NextButtonState.Changed, AddressOf PageButtonState_Changed
            RemoveHandler previous.FinishButtonState.Changed, AddressOf PageButtonState_Changed
        End If

        Dim page As WizardBase = mPages(index)
        mPageIndex = index

        pnlPage.Controls.Clear()
        page.Dock = DockStyle.Fill
        pnlPage.Controls.Add(page)
        AddHandler page.BackButtonState.Changed, AddressOf PageButtonState_Changed
        AddHandler page.NextButtonState.Changed, AddressOf PageButtonState_Changed
        AddHandler page.FinishButtonState.Changed, AddressOf PageButtonState_Changed
        UpdateButtons()
    End Sub

    ''' <summary>
    ''' Back needs a page before this one, Next one after it, and Finish is for the last page; each
    ''' also follows the state the shown page asks for.
    ''' </summary>
    Private Sub UpdateButtons()
        Dim page As WizardBase = mPages(mPageIndex)
        Dim isLast As Boolean = (mPageIndex = mPages.Count - 1)
        btnBack.Enabled = mPageIndex > 0 AndAlso page.BackButtonState.Enabled
        btnNext.Enabled = Not isLast AndAlso page.NextButtonState.Enabled
        btnFinish.Enabled = isLast AndAlso page.FinishButtonState.Enabled
        Me.AcceptButton = If(isLast, btnFinish, btnNext)
    End Sub

    Private Sub PageButtonState_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateButtons()
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If mPageIndex > 0 Then ShowPage(mPageIndex - 1)
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        If mPageIndex < mPages.Count - 1 Then ShowPage(mPageIndex + 1)
    End Sub

    Private Sub btnFinish_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The pages not on show are not among the form's controls, so they are disposed here.
    ''' </summary>
    Private Sub Tutorial_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        For Each page As WizardBase In mPages
            If Not pnlPage.Controls.Contains(page) Then page.Dispose()
        Next
    End Sub
End Class
End Namespace
