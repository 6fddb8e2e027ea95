#Region " Imports "

Imports CYVETO.eXtremeEmails.Data
Imports CYVETO.Framework.VSTO.Outlook
Imports System.Text.RegularExpressions
Imports EdwardForgacs.Components.WindowsUI
Imports CYVETO.eXtremeEmails.Common.Attachment
Imports CYVETO.Framework.VSTO.Outlook.Objects.Base
Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.eXtremeEmails.WindowsUI.extension
Imports System.Threading
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.TeamFoundation.Common
Imports CYVETO.Framework.VSTO.Outlook.Core.Deferral
Imports CYVETO.Framework.WindowsUI.Threading

#End Region

Namespace CalveRex
    Partial Public Class IncidentForm
        Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region " Variables etc. "

        'To key whether the internet is connected or not 
        Private IsInternetConnected As Boolean
        ''' <summary>
        ''' Held as an Integer, so any elapsed amount stored here keeps only whole units and starts
        ''' at 0 for each new form instance.
        ''' </summary>
        Private loadTime As Integer
        ''' <summary>
        ''' Public, so code outside the form can assign or read this collection; it stays Nothing
        ''' until something sets it.
        ''' </summary>
        Public TFSConnection As CYVETO.Framework.TeamSystem.ProjectCollection
        ''' <summary>
        ''' Stored as text rather than as a selected item, so any later comparison with the estimate
        ''' combo must compare strings.
        ''' </summary>
        Private oldEstimate As String
        ''' <summary>
        ''' Also kept as a plain String, so a status check against it is a text comparison and
        ''' Nothing counts as a distinct value.
        ''' </summary>
        Private oldStatus As String

        'Used for form load time statistics
        Private FormLoadTimeString As String

        ''' <summary>
        ''' A Boolean field, so it reads False until code sets it, and the form treats an incident
        ''' as existing unless told otherwise.
        ''' </summary>
        Private newIncident As Boolean

        'To let the incident edit form be aware of all the initial values of modules that user can SAVE on the form
        'These modules including: General, Team System, Project Details, Allocation
        Public gOriginalState As List(Of String)
        ''' <summary>
        ''' Starts False on every new form instance, so any completed state must be set explicitly
        ''' after loading.
        ''' </summary>
        Private mAlreadyCompleted As Boolean
        'In IncidentForm.vb
        Private cURLUnavailableLink As String
        ''' <summary>
        ''' Unlike the available tip below, this is a variable rather than a constant, so it is
        ''' Nothing until assigned and can change at run time.
        ''' </summary>
        Private cURLUnavailableTip As String
        ''' <summary>
        ''' A constant, so this tooltip text is fixed at compile time and shared by every instance
        ''' of the form.
        ''' </summary>
        Private Const cURLAvailableTip As String = "Go To URL"

        ''' <summary>
        ''' The incident the form works on; it is Nothing until assigned, so members that read it
        ''' need it set first.
        ''' </summary>
        Private mIncident As Incident
        ''' <summary>
        ''' An Outlook interop folder, a COM object reached through this field, which sits alongside
        ''' the framework Folder wrapper declared below.
        ''' </summary>
        Private mobjCYVETOIncPROFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        ''' <summary>
        ''' A separate MAPI session object kept next to the interop folder; it is Nothing until
        ''' created.
        ''' </summary>
        Private mobjMAPISession As MAPI.Session
        ''' <summary>
        ''' The array form of the destination folder, kept in addition to the single string below,
        ''' so the two can hold different values if only one is updated.
        ''' </summary>
        Private mastrDestinationFolder As String()
        Private mDestinationFolder As String
        ''' <summary>
        ''' The framework's own Folder type, distinct from the raw interop MAPIFolder above.
        ''' </summary>
        Private objMapiFolder As CYVETO.Framework.VSTO.Outlook.Objects.Folder
        ''' <summary>
        ''' The form-state flags here all default to False, so each one means "not yet" until code
        ''' sets it.
        ''' </summary>
        Private mbolUserHasControl As Boolean
        Private mbolAllocatedToChanged As Boolean
        Private mbolDirty As Boolean
        Private mbolIsOpeningNewIncident As Boolean
        ''' <summary>
        ''' Public, so a caller can read this after showing the form to find out whether the
        ''' operation was abandoned.
        ''' </summary>
        Public mbolOperationAborted As Boolean
        ''' <summary>
        ''' Declared Const, so the value 1 is folded in wherever it is used and cannot change at run
        ''' time.
        ''' </summary>
        Private Const SND_ASYNC As Integer = 1
        Private IsCancelled As Boolean
        Private IsEstimatedTimeDirty As Boolean
        ''' <summary>
        ''' Raising an event with no attached handler does nothing in VB, so the form does not
        ''' depend on anyone listening.
        ''' </summary>
        Public Event MailCreationCompleted As MailCreationCompletedEventHandler
        Private mSubjectText As String
        ''' <summary>
        ''' Shared, so one compiled pattern serves every form instance; it needs digits, a colon and
        ''' minute digits with nothing around them, so "2:45" gives H=2 and M=45, "2:7" gives M=7,
        ''' and "2:60" fails because 6 cannot be taken by the 0-5 class and a single trailing digit
        ''' must end the string.
        ''' </summary>
        Private Shared timeRE As New System.Text.RegularExpressions.Regex("^(?<H>\d+):(?<M>[0-5]?\d)$")


#End Region

#Region "Form Functions etc"


#End Region

#Region " ToolStrip "

        ''' <summary>
        ''' Public WithEvents, so code outside the form can reach this button and the form can wire
        ''' its clicks with Handles clauses.
        ''' </summary>
        Public WithEvents btnEdit As System.Windows.Forms.Button
        Public WithEvents btnDelete As System.Windows.Forms.Button
        Friend WithEvents txtWorkItemID As System.Windows.Forms.TextBox
        Friend WithEvents btnWorkItemDetail As System.Windows.Forms.Button
        Friend WithEvents cboProjects As System.Windows.Forms.ComboBox
        Friend WithEvents ProjectCollectionBindingSource As System.Windows.Forms.BindingSource
        Friend WithEvents llblStatusValues As System.Windows.Forms.LinkLabel
        Friend WithEvents llblActualTime As System.Windows.Forms.LinkLabel
        Friend WithEvents llblStatus As System.Windows.Forms.LinkLabel
        Friend WithEvents llblDateCompleted As System.Windows.Forms.LinkLabel
        Friend WithEvents llblHistory As System.Windows.Forms.LinkLabel
        Friend WithEvents llblDateCreated As System.Windows.Forms.LinkLabel
        Friend WithEvents llblDateUpdated As System.Windows.Forms.LinkLabel
        Friend WithEvents llblIncidentID As System.Windows.Forms.LinkLabel
        Friend WithEvents llblProjectDetails As System.Windows.Forms.LinkLabel
        Friend WithEvents lblOWA As System.Windows.Forms.LinkLabel
        Friend WithEvents llblProjectFolder As System.Windows.Forms.LinkLabel
        Friend WithEvents llblAllocation As System.Windows.Forms.LinkLabel
        Friend WithEvents llbl As System.Windows.Forms.LinkLabel
        Friend WithEvents llblAllocatedTo As System.Windows.Forms.LinkLabel
        Friend WithEvents llblTeamProject As System.Windows.Forms.LinkLabel
        Friend WithEvents llblWorkItemID As System.Windows.Forms.LinkLabel
        ''' <summary>
        ''' Public, unlike most controls here, so outside code can read or set whether the work item
        ''' link is used.
        ''' </summary>
        Public WithEvents chkUseTeamSystem As System.Windows.Forms.CheckBox
        Friend WithEvents btnReset As System.Windows.Forms.Button

#End Region

#Region " Windows Form Designer generated code "

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'to control who can edit the fields


#End Region


    End Class
End Namespace
