Option Strict Off
Option Explicit On

''' <summary>
''' The feature locks of test taking and licensing. Each feature holds the set of causes that
''' lock it (the machine settings, the network server, the open document, the web licence); a
''' feature is enabled while no cause locks it. Locking under one cause and unlocking under
''' another leaves the first lock in place.
''' </summary>
Public Module FeatureLocks

    ''' <summary>Who locked a feature. A feature may be locked by several causes at once.</summary>
    <Flags()>
    Public Enum LockCause
        None = 0
        ' The test-taking settings of this machine (registry TestTaking key).
        Machine = 1
        ' The lock string sent by the network licence server.
        Network = 2
        ' The lock string saved in the open document.
        Document = 4
        ' The features the web licence login does not grant.
        WebLicense = 8
    End Enum

    ''' <summary>The features that can be locked.</summary>
    Public Enum Feature
        Reading
        Pronunciation
        WordPrediction
        WordLists
        Online
        Registration
        ZoneEditing
        EditUnderlyingText
        OpenFromLibrary
        SaveToLibrary
        ConfigureLibrary
        Dictionary
        Synonyms
        Spelling
        AutoSpelling
        Customization
        UsageLogAccess
        FileEncryption
        BubbleNotes
        HeaderFooter
        SyllablesLookup
        Translation
        GoogleDrive
        LocalDrive
        Brainstorm
        Outline
        BubbleNoteAudibleReading
        SpeechToText
        VoiceNoteEdit
        DisplayLinks
        MathReader
    End Enum

    ''' <summary>Bits of the lock flags sent to the help toy (the taskbar reading helper).</summary>
    <Flags()>
    Public Enum HelpToyLock As Short
        None = 0
        Reading = 1
        Dictionary = 2
        Synonyms = 4
        SyllablesLookup = 8
        Spelling = 16
        Translation = 32
        Pronunciation = 64
    End Enum

    Private ReadOnly causes As New Dictionary(Of Feature, LockCause)

    ''' <summary>Locks the feature under the cause; other causes are kept.</summary>
    Public Sub Lock(ByVal lockedFeature As Feature, ByVal cause As LockCause)
        causes(lockedFeature) = LockCauses(lockedFeature) Or cause
    End Sub

    ''' <summary>Removes only the given cause; a lock held by another cause stays.</summary>
    Public Sub Unlock(ByVal lockedFeature As Feature, ByVal cause As LockCause)
        causes(lockedFeature) = LockCauses(lockedFeature) And Not cause
    End Sub

    ''' <summary>The causes that currently lock the feature (None when it is free).</summary>
    Public Function LockCauses(ByVal lockedFeature As Feature) As LockCause
        Dim held As LockCause = LockCause.None
        If causes.TryGetValue(lockedFeature, held) Then Return held
        Return LockCause.None
    End Function

    Public Function IsLocked(ByVal lockedFeature As Feature) As Boolean
        Return LockCauses(lockedFeature) <> LockCause.None
    End Function

    Public Function IsEnabled(ByVal lockedFeature As Feature) As Boolean
        Return Not IsLocked(lockedFeature)
    End Function

    ''' <summary>Removes every lock of one cause (all features), e.g. when a document closes.</summary>
    Public Sub UnlockAll(ByVal cause As LockCause)
        For Each f As Feature In [Enum].GetValues(GetType(Feature))
            Unlock(f, cause)
        Next
    End Sub

    ''' <summary>
    ''' The machine's own test-taking setting for a feature: True unless the Machine cause locks
    ''' it. Setting it locks or unlocks the Machine cause only.
    ''' </summary>
    Public Property machineEnabled(ByVal lockedFeature As Feature) As Boolean
        Get
            Return (LockCauses(lockedFeature) And LockCause.Machine) = LockCause.None
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Unlock(lockedFeature, LockCause.Machine)
            Else
                Lock(lockedFeature, LockCause.Machine)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The help toy flags of the features that are locked now (any cause); 0 when none is.
    ''' </summary>
    Public ReadOnly Property HelpToyFeatureLocks As Short
        Get
            Dim flags As HelpToyLock = HelpToyLock.None
            If IsLocked(Feature.Reading) Then flags = flags Or HelpToyLock.Reading
            If IsLocked(Feature.Dictionary) Then flags = flags Or HelpToyLock.Dictionary
            If IsLocked(Feature.Synonyms) Then flags = flags Or HelpToyLock.Synonyms
            If IsLocked(Feature.SyllablesLookup) Then flags = flags Or HelpToyLock.SyllablesLookup
            If IsLocked(Feature.Spelling) Then flags = flags Or HelpToyLock.Spelling
            If IsLocked(Feature.Translation) Then flags = flags Or HelpToyLock.Translation
            If IsLocked(Feature.Pronunciation) Then flags = flags Or HelpToyLock.Pronunciation
            Return CShort(flags)
        End Get
    End Property

    ''' <summary>
    ''' Stores the current help toy flags under the test-taking key and tells the help toy to
    ''' reread them.
    ''' </summary>
    Public Sub UpdateHelpToyLockSetting()
        On Error Resume Next
        SaveRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueHelpToy, CStr(HelpToyFeatureLocks))
        updateHelpToyLocks()
    End Sub

    ' The flags the rest of the program reads: True while the feature is not locked.
    Public ReadOnly Property gTTReadingEnabled As Boolean
        Get
            Return IsEnabled(Feature.Reading)
        End Get
    End Property
    Public ReadOnly Property gTTPronEnabled As Boolean
        Get
            Return IsEnabled(Feature.Pronunciation)
        End Get
    End Property
    Public ReadOnly Property gTTPredictEnabled As Boolean
        Get
            Return IsEnabled(Feature.WordPrediction)
        End Get
    End Property
    Public ReadOnly Property gTTVocabularyListsEnabled As Boolean
        Get
            Return IsEnabled(Feature.WordLists)
        End Get
    End Property
    Public ReadOnly Property gTTOnlineEnabled As Boolean
        Get
            Return IsEnabled(Feature.Online)
        End Get
    End Property
    Public ReadOnly Property gTTRegEnabled As Boolean
        Get
            Return IsEnabled(Feature.Registration)
        End Get
    End Property
    Public ReadOnly Property gTTZoneEnabled As Boolean
        Get
            Return IsEnabled(Feature.ZoneEditing)
        End Get
    End Property
    Public ReadOnly Property gTTUnderlyingTextEditingEnabled As Boolean
        Get
            Return IsEnabled(Feature.EditUnderlyingText)
        End Get
    End Property
    Public ReadOnly Property gTTOpenLibEnabled As Boolean
        Get
            Return IsEnabled(Feature.OpenFromLibrary)
        End Get
    End Property
    Public ReadOnly Property gTTSaveLibEnabled As Boolean
        Get
            Return IsEnabled(Feature.SaveToLibrary)
        End Get
    End Property
    Public ReadOnly Property gTTConfigLibEnabled As Boolean
        Get
            Return IsEnabled(Feature.ConfigureLibrary)
        End Get
    End Property
    Public ReadOnly Property gTTDictEnabled As Boolean
        Get
            Return IsEnabled(Feature.Dictionary)
        End Get
    End Property
    Public ReadOnly Property gTTSynonymsEnabled As Boolean
        Get
            Return IsEnabled(Feature.Synonyms)
        End Get
    End Property
    Public ReadOnly Property gTTSpellEnabled As Boolean
        Get
            Return IsEnabled(Feature.Spelling)
        End Get
    End Property
    Public ReadOnly Property gTTAutoSpellEnabled As Boolean
        Get
            Return IsEnabled(Feature.AutoSpelling)
        End Get
    End Property
    Public ReadOnly Property gTTCustTBEnabled As Boolean
        Get
            Return IsEnabled(Feature.Customization)
        End Get
    End Property
    Public ReadOnly Property gTTUsageLogAccess As Boolean
        Get
            Return IsEnabled(Feature.UsageLogAccess)
        End Get
    End Property
    Public ReadOnly Property gTTFileEncryptionEnabled As Boolean
        Get
            Return IsEnabled(Feature.FileEncryption)
        End Get
    End Property
    Public ReadOnly Property gTTBubbleEditEnabled As Boolean
        Get
            Return IsEnabled(Feature.BubbleNotes)
        End Get
    End Property
    Public ReadOnly Property gTTHFEnabled As Boolean
        Get
            Return IsEnabled(Feature.HeaderFooter)
        End Get
    End Property
    Public ReadOnly Property gTTSyllablesLookupEnabled As Boolean
        Get
            Return IsEnabled(Feature.SyllablesLookup)
        End Get
    End Property
    Public ReadOnly Property gTTTranslationEnabled As Boolean
        Get
            Return IsEnabled(Feature.Translation)
        End Get
    End Property
    Public ReadOnly Property gTTGoogleDriveEnabled As Boolean
        Get
            Return IsEnabled(Feature.GoogleDrive)
        End Get
    End Property
    Public ReadOnly Property gTTLocalDriveEnabled As Boolean
        Get
            Return IsEnabled(Feature.LocalDrive)
        End Get
    End Property
    Public ReadOnly Property gTTBrainstormEnabled As Boolean
        Get
            Return IsEnabled(Feature.Brainstorm)
        End Get
    End Property
    Public ReadOnly Property gTTOutlineEnabled As Boolean
        Get
            Return IsEnabled(Feature.Outline)
        End Get
    End Property
    Public ReadOnly Property gTTBubbleNoteAudibleReading As Boolean
        Get
            Return IsEnabled(Feature.BubbleNoteAudibleReading)
        End Get
    End Property
    Public ReadOnly Property gTTSpeechToTextEnabled As Boolean
        Get
            Return IsEnabled(Feature.SpeechToText)
        End Get
    End Property
    Public ReadOnly Property gTTVoiceNoteEditEnabled As Boolean
        Get
            Return IsEnabled(Feature.VoiceNoteEdit)
        End Get
    End Property
    Public ReadOnly Property gTTDisplayLinksEnabled As Boolean
        Get
            Return IsEnabled(Feature.DisplayLinks)
        End Get
    End Property
    Public ReadOnly Property gTTMathReaderEnabled As Boolean
        Get
            Return IsEnabled(Feature.MathReader)
        End Get
    End Property

End Module
