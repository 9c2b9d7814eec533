' Enumerations of the document text control. Several spellings stand for one value, as the
' callers use them: 0 = writable, -1 = read-only, 2 = read-only while the program rewrites text.
Namespace ATX45Lib

    ''' <summary>
    ''' Members sharing a value are aliases: comparisons use only the number, so every spelling of 0
    ''' equals otxWriteEnabled, and converting a value to text yields just one of its names.
    ''' </summary>
    Public Enum enumWriteProtect
        otxWriteEnabled = 0
        WRITEPROTECT_NONE = 0
        UNPROTECTED = 0
        enumWriteProtect_SetNotWriteProtect = 0
        Unlocked = 0
        ReadWrite = 0
        WriteUnprotected = 0
        wpEnable = 0
        writeable = 0
        ATX_DEFAULT_WRITE_PROTECT = 0
        otxReadOnly = -1
        [ReadOnly] = -1
        READ_ONLY = -1
        ATX_READONLY = -1
        atxWPReadOnly = -1
        wpReadOnly = -1
        writeProtected = -1
        WRITEPROTECT_ALL = -1
        FullProtect = -1
        enumWriteProtect_SetWriteProtect = -1
        wpWriteProtect = -1
        ''' <summary>
        ''' The only member valued 1, so it equals none of the -1 read-only spellings despite its
        ''' name.
        ''' </summary>
        wpDisable = 1
        VisibleProtect = 2
        HIDDEN = 2
        protectSel = 2
        wpNoGrayOut = 2
        enumWriteProtect_Both = 2
        ATX_REMOVE_SELECTION_BREAKS_WRITE_PROTECT = 2
    End Enum

    ''' <summary>
    ''' No member is 0, so an unassigned variable of this type matches no named action.
    ''' </summary>
    Public Enum enumClipboardAction
        atbCopy = 1
        atxClipCopy = 1
        clipCopy = 1
        enumClipboardAction_Copy = 1
        catCopyToWord = 1
        atbCut = 2
        atbPaste = 3
        CLIPBOARDACTION_PASTE = 3
    End Enum

    Public Enum enumAlignment
        LeftJustify = 0
        enumAlignment_Left = 0
        ALI_LEFT = 0
        RightJustify = 1
        Center = 2
        Justify = 3
    End Enum

    Public Enum enumFontFamily
        Values = 0
        RTF1 = 1
    End Enum

    ''' <summary>0 plain text, 3 RTF, 5 HTML; the others detect RTF by its header.</summary>
    Public Enum enumDataType
        ''' <summary>
        ''' Value 2 has no member.
        ''' </summary>
        atxText = 0
        omniDataATX = 1
        atxRTF = 3
        atxAutomatic = 4
        atxHTML = 5
    End Enum

    ''' <summary>
    ''' Like the clipboard actions, this has no member at 0.
    ''' </summary>
    Public Enum enumFileLoad
        atxReplace = 1
        atxAppend = 2
    End Enum

    Public Enum enumTableStatus
        TAB_STATUS = 1
    End Enum

    Public Enum enumMousePointerLTD
        Arrow = 0
        IBeam = 3
    End Enum

    ''' <summary>
    ''' This shares Arrow and IBeam values with enumMousePointerLTD but is a separate type, and only
    ''' this one has Hand.
    ''' </summary>
    Public Enum enumMousePointer
        Arrow = 0
        IBeam = 3
        Hand = 13
    End Enum

    ''' <summary>
    ''' With only None at 0, a default-initialized field already equals None.
    ''' </summary>
    Public Enum enumChangeEventMask
        None = 0
    End Enum

    Public Enum enumModifications
        None = 0
    End Enum

End Namespace
