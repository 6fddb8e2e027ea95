Option Strict On
Option Explicit On

Imports Microsoft.Office.Core
Imports CYVETO.Registration
Imports Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager
Imports System.Windows.Forms
Namespace GalreZa
Partial Public Class ThisApplication

#Region "Make MenuItems and Handlers"

    'This is used in ConstructMenu.BuildExtremeMenu
    Private Function MakeMenuItemWithDefaultSettings( _
    ByVal barControl As CommandBarControl, _
    ByVal caption As String, _
    ByVal faceID As Integer, _
    ByVal shortcut As String, _
    ByVal uniqueTag As String, _
    Optional ByVal handler As _CommandBarButtonEvents_ClickEventHandler = Nothing _
    ) As CommandBarControl
        ' Configure every button in the same way.
        Dim barButton As CommandBarButton
        ' Caption, visibility, enabled state and Tag apply to every control type, popups included.
        ' Everything after this block applies to buttons only.
        With barControl
            .Caption = caption
            .Visible = True
            .Enabled = True
            .Tag = uniqueTag
        End With

        ' For a popup this test fails, so faceID, shortcut and handler are ignored. That is why
        ' the top-level popup can pass face 0 and no handler.
        If TypeOf barControl Is CommandBarButton Then
            barButton = CType(barControl, CommandBarButton)
            barButton.Style = MsoButtonStyle.msoButtonIconAndCaption

            ' Give a shortcut key if it is provided.
            If shortcut <> Nothing Then
                ' The test above compares strings, so Nothing and an empty string both skip it.
                ' BuildExtremeMenu passes String.Empty for every item, so it sets no shortcut
                ' text.
                barButton.ShortcutText = shortcut
            End If

            ' The delegate is added to this button's Click event; with Nothing, the button has no
            ' click action.
            If handler IsNot Nothing Then
                AddHandler barButton.Click, handler
            End If

            barButton.FaceId = faceID

        End If
        Return barControl
    End Function

#End Region

#Region "Menu Handlers"

    ''' <summary>
    ''' Every ordinary menu button lands here. The clicked button's Tag, such as "PriorityUp", goes
    ''' unchanged to the tied bar's InvokeProperButtonHandler, and CancelDefault is never changed.
    ''' </summary>
    Private Sub MenuItem_Click(ByVal menuItem As _
                      CommandBarButton, ByRef CancelDefault As Boolean)
        ' Take the string that is assigned to each button’s Tag
        ' and pass it on to the tied bar, which invokes the correct handler.
        tiedCommandBar.InvokeProperButtonHandler(menuItem.Tag)
    End Sub

    ''' <summary>
    ''' Opens the product home page in the default browser through the shell.
    ''' </summary>
    Private Sub NavigateHomePage_Click(ByVal menuItem As _
        CommandBarButton, ByRef CancelDefault As Boolean)
        basCYVETOUtils.OpenURL("http://www.contoso.example/eXtremeEmails/")
    End Sub

#End Region


#Region "SetupRegistration"

    ''' <summary>
    ''' Builds a Registration object from the product constants, decrypts the stored registration
    ''' with bPublicKey and sets the shared gbolRegistered flag from the status: trial and registered
    ''' give True, expired and any other status give False. Explorer_Created later passes this
    ''' flag to each new bar. Returns True whenever the check finishes, whatever the status.
    ''' </summary>
    Public Function SetupRegistration() As Boolean
        Try


            ' The public/private key pair in 32BiT Hexadecimal form (256bit pair)
            Dim bPublicKey() As Byte = _
                {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}

            ' Create registration class
            Dim minoMatic As CYVETO.Registration.Registration = New Registration(enmTypeOfUses, intNoOfTrialUses, _
                strProductName, CType(verVersion, Version), strDescription, strDocoLink, strCYVETOProductsLink)

            ' Check whether the application is registered or not
            Dim Status As RegistrationStatus = minoMatic.Decrypt( _
                minoMatic.IsRegistered, bPublicKey)

            ' Check the application registration status
            If (Status = RegistrationStatus.eTrial) Then

                ' Currently running trial version
                gbolRegistered = True

            ElseIf (Status = RegistrationStatus.eTimeExpired) Then

                ' Trial version has expired
                gbolRegistered = False

            ElseIf (Status = RegistrationStatus.eRegistered) Then

                ' Successfully registered
                gbolRegistered = True
            Else
                ' Registration
                gbolRegistered = False
            End If

            SetupRegistration = True
        Catch ex As System.SystemException
            Dim tempMsg As String

            ' Publish hands the exception to the exception manager before the message box appears,
            ' so it is recorded whatever the user does with the dialog. The function then forces
            ' the flag to False and returns False.
            Publish(ex)
            gbolRegistered = False
            tempMsg = "An error occurred while validating the registration status of the product." & _
              System.Environment.NewLine & vbTab & ex.Message & System.Environment.NewLine & _
                        "The application will now close."

            MessageBox.Show(tempMsg, strProductName & " " & strVersion, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            SetupRegistration = False
        End Try
    End Function

#End Region

End Class
End Namespace
