' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook) over a folder of .eml files; not the real interop assembly.
' The enums the add-in uses, with Outlook's own values.

Public Enum OlItemType
    olMailItem = 0
End Enum

Public Enum OlDefaultFolders
    olFolderDeletedItems = 3
    olFolderSentMail = 5
    olFolderInbox = 6
    olFolderDrafts = 16
End Enum

Public Enum OlUserPropertyType
    olText = 1
End Enum

Public Enum OlAttachmentType
    olByValue = 1
    olEmbeddeditem = 5
End Enum
