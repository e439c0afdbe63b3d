' Enumerations the reports and the business-card launcher name, with the values the stored
' columns hold.

''' <summary>Story settings held as small numbers (Screenplay.BigSceneView, BoardView, SceneCard.EmotionalChangeType).</summary>
Public Class CommonEnumerations
    Public Enum NoYes
        No = 0
        Yes = 1
    End Enum

    ''' <summary>BoardView: 1 the cork board of scene cards, 2 the board list.</summary>
    Public Enum OutlineView
        StoryDevelopmentView = 1
        OutlineView = 2
    End Enum

    Public Enum SceneEmotionalChangeType
        NotSet = 0
        Positive = 1
        Negative = 2
    End Enum
End Class

''' <summary>AttachedObject.ObjectType: 1 a picture, 2 any other file.</summary>
Public Enum AttachmentType
    Image = 1
    Document = 2
End Enum

''' <summary>AttachedObject.ObjectType, as srptAttachments and srptSceneCharacters name it.</summary>
Public Enum AttachmentTypes
    PHOTO = 1
    FILE = 2
End Enum

Namespace ScreenplayClasses
    Partial Public Class AttachedObject
        ''' <summary>The list srptAttachments.AttachmentType reads: 1 a character's attachments.</summary>
        Public Enum AttachmentCategory
            CharacterCategory = 1
        End Enum
    End Class
End Namespace

Namespace GeneralClasses
    ''' <summary>The list srptAttachments.AttachmentType reads: 3 a scene card's attachments.</summary>
    Public Enum ScreenplayItem
        Attachment = 3
    End Enum
End Namespace
