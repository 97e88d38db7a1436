' Stand-in for Redemption (RDO) working on the Outlook stand-in's store; not the real Redemption library.
' The enums the add-in uses, with Redemption's own values (the same as Outlook's).

Public Enum rdoDefaultFolders
    olFolderDeletedItems = 3
    olFolderSentMail = 5
    olFolderInbox = 6
    olFolderDrafts = 16
End Enum

Public Enum rdoAttachmentType
    olByValue = 1
    olEmbeddeditem = 5
End Enum
