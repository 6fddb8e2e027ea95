/*
 * Stand-in for Outlook 2003's object model (Microsoft.Office.Interop.Outlook): the enumerations,
 * with Outlook's own values.
 */
namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType
    {
        olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3, olJournalItem = 4,
        olNoteItem = 5, olPostItem = 6, olDistributionListItem = 7
    }

    public enum OlDefaultFolders
    {
        olFolderDeletedItems = 3, olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6,
        olFolderCalendar = 9, olFolderContacts = 10, olFolderJournal = 11, olFolderNotes = 12,
        olFolderTasks = 13, olFolderDrafts = 16, olPublicFoldersAllPublicFolders = 18, olFolderJunk = 23
    }

    public enum OlImportance { olImportanceLow = 0, olImportanceNormal = 1, olImportanceHigh = 2 }

    public enum OlFlagIcon
    {
        olNoFlagIcon = 0, olPurpleFlagIcon = 1, olOrangeFlagIcon = 2, olGreenFlagIcon = 3,
        olYellowFlagIcon = 4, olBlueFlagIcon = 5, olRedFlagIcon = 6
    }

    public enum OlInspectorClose { olSave = 0, olDiscard = 1, olPromptForSave = 2 }

    public enum OlPermission { olUnrestricted = 0, olDoNotForward = 1, olPermissionTemplate = 2 }

    public enum OlObjectClass
    {
        olApplication = 0, olNamespace = 1, olFolder = 2, olRecipient = 4, olAttachment = 5,
        olFolders = 15, olItems = 16, olRecipients = 17, olAttachments = 18, olExplorer = 34,
        /// <summary>
        /// olUserProperty is 78 in this stub, while Outlook's own OlObjectClass gives it 39, next
        /// to olUserProperties at 38. Code that compares Class with the raw number therefore sees a
        /// different value.
        /// </summary>
        olInspector = 35, olMail = 43, olPost = 45, olMeetingRequest = 53, olUserProperty = 78,
        olUserProperties = 38, olView = 80, olViews = 79, olSelection = 74, olSyncObject = 72
    }

    public enum OlBodyFormat { olFormatUnspecified = 0, olFormatPlain = 1, olFormatHTML = 2, olFormatRichText = 3 }

    public enum OlUserPropertyType
    {
        olOutlookInternal = 0, olText = 1, olNumber = 3, olDateTime = 5, olYesNo = 6, olDuration = 7,
        olKeywords = 11, olPercent = 12, olCurrency = 14, olFormula = 18, olCombination = 19,
        olInteger = 20
    }

    public enum OlViewType { olTableView = 0, olCardView = 1, olCalendarView = 2, olIconView = 3, olTimelineView = 4 }

    public enum OlViewSaveOption
    {
        olViewSaveOptionThisFolderEveryone = 0, olViewSaveOptionThisFolderOnlyMe = 1,
        olViewSaveOptionAllFoldersOfType = 2
    }

    public enum OlAttachmentType { olByValue = 1, olByReference = 4, olEmbeddeditem = 5, olOLE = 6 }

    public enum OlMailRecipientType { olOriginator = 0, olTo = 1, olCC = 2, olBCC = 3 }

    public enum OlFolderDisplayMode { olFolderDisplayNormal = 0, olFolderDisplayFolderOnly = 1, olFolderDisplayNoNavigation = 2 }

    public enum OlSyncState { olSyncStopped = 0, olSyncStarted = 1 }

    public enum OlEditorType { olEditorText = 1, olEditorHTML = 2, olEditorRTF = 3, olEditorWord = 4 }

    public enum OlExchangeConnectionMode
    {
        olNoExchange = 0, olOffline = 100, olCachedOffline = 200, olDisconnected = 300,
        olCachedDisconnected = 400, olCachedConnectedHeaders = 500, olCachedConnectedDrizzle = 600,
        olCachedConnectedFull = 700, olOnline = 800
    }
}
