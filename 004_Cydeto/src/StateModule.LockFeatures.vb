' Converts feature lock settings to and from a compact text form, where each position holds one
' setting and fields are separated by "°". PackLockFeatures reads the enabled flags, the
' password-in-use flag and the supervisor password in a fixed order. It writes the flags as "1" or
' "0" and writes "*" for an empty password. UnpackLockFeatures walks the same positions: a "0" in
' a feature field becomes a lock, some "1" values remove the machine lock, and the password fields
' are stored. It then pushes the resulting flags out to toolbar buttons and related UI. Both
' routines match fields only by position, so a new setting needs the same index in the packed list
' and in the Select Case.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Text
Imports K3LocalReadTheWebHost
Imports Microsoft.VisualBasic.ApplicationServices
Imports Newtonsoft.Json

Partial Module StateModule

    ''' <summary>
    ''' Applies a packed lock string to FeatureLocks under the given cause, then refreshes the UI.
    ''' For each feature field, "0" calls FeatureLocks.Lock with the caller's cause. "1" acts only
    ''' when cause is Network and that feature's flag currently reads False; it then removes the
    ''' Machine lock, not a Network one. Any other number is ignored. Branches are chosen by field
    ''' position, not by name, so each Case number must equal the index of the matching value in the
    ''' PackLockFeatures list.
    ''' </summary>
    Public Sub UnpackLockFeatures(LockFeaturesString As String, cause As FeatureLocks.LockCause)

        ' A failed conversion, such as CShort on a non-numeric field, or a failing call jumps to
        ' the handler at the end. The handler asserts and resumes after the failing statement, so
        ' one bad field does not abandon the rest of the string or the UI refresh.
        On Error GoTo ErrorHandler

        ' The 1-based field index into the packed string. It is also the Select Case key, so the
        ' position alone picks the branch.
        Dim num As Integer
        num = 1

        Dim LockedFeature As String
        Dim HTDocLocks As Int16

        ' The loop stops at the first empty field, and every field after it is left untouched. For
        ' example, "0°1°°0" applies fields 1 and 2 only. PackLockFeatures writes "*" for an empty
        ' password instead of an empty field, which keeps the fields after it reachable.
        LockedFeature = Piece(LockFeaturesString, "°", num)
        While Not LockedFeature = ""
            ' The Case blocks are not in field order (24 and 25 sit after 5, 22 after 7, 29 after
            ' 19). Select Case matches by value, so the order of the blocks has no effect on the
            ' result.
            Select Case num
                ' Worked example with cause Network: "0" locks Reading with cause Network. "1"
                ' while gTTReadingEnabled is False calls Unlock(Reading, Machine). "1" while the
                ' flag is already True, or a value such as "2", changes nothing here.
                Case 1
                    'reading
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.Reading, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        ' With any cause other than Network, a "1" never unlocks anything,
                        ' whatever the current flag says. The same test is repeated for every
                        ' feature field below.
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTReadingEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.Reading, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 2
                    'pronunciation
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.Pronunciation, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTPronEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.Pronunciation, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 3
                    'predict
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.WordPrediction, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTPredictEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.WordPrediction, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 4
                    'word lists
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.WordLists, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTVocabularyListsEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.WordLists, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 5
                    'online
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.Online, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTOnlineEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.Online, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                ' Translation is field 24 and GoogleDrive field 25, matching their places in
                ' PackLockFeatures after the syllables flag at 23.
                Case 24
                    'translation
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.Translation, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTTranslationEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.Translation, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 25
                    'GoogleDrive
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.GoogleDrive, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTGoogleDriveEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.GoogleDrive, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                ' Registration is field 6, right after online at 5. Zone editing, underlying text
                ' and the library fields then follow in packed order up to 11.
                Case 6
                    'registration
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.Registration, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTRegEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.Registration, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 7
                    'zone
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.ZoneEditing, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTZoneEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.ZoneEditing, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                ' Header/footer is field 22, after the two password fields at 20 and 21. This
                ' mirrors the packed list, where gTTHFEnabled follows gTTPassword.
                Case 22 'HeaderFooterEnabled
                    'HF
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.HeaderFooter, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTHFEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.HeaderFooter, FeatureLocks.LockCause.Machine)
                        End If
                    Else

                    End If
                Case 8
                    'Edit Underlying Text
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.EditUnderlyingText, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTUnderlyingTextEditingEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.EditUnderlyingText, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 9
                    'open from library
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.OpenFromLibrary, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTOpenLibEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.OpenFromLibrary, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 10
                    'save to library
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.SaveToLibrary, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTSaveLibEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.SaveToLibrary, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                ' Field 11 drives the ConfigureLibrary lock and is paired with
                ' gTTConfigLibEnabled, the eleventh value packed.
                Case 11
                    'configure network
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.ConfigureLibrary, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTConfigLibEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.ConfigureLibrary, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 12
                    'dictionary
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.Dictionary, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTDictEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.Dictionary, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 13
                    'synonyms
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.Synonyms, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTSynonymsEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.Synonyms, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                ' Syllable lookup is field 23. It is packed between header/footer (22) and
                ' translation (24), not next to dictionary and synonyms.
                Case 23
                    'syllables
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.SyllablesLookup, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTSyllablesLookupEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.SyllablesLookup, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 14
                    'spelling
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.Spelling, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTSpellEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.Spelling, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 15
                    'autospelling
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.AutoSpelling, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTAutoSpellEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.AutoSpelling, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 16
                    'customization
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.Customization, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTCustTBEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.Customization, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                Case 17
                    'usage log access
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.UsageLogAccess, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTUsageLogAccess Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.UsageLogAccess, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything, since it will get unlocked in GUI state
                    End If
                ' Field 18 applies the lock and unlock but has no matching button update after the
                ' loop.
                Case 18
                    'file encryption
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.FileEncryption, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTFileEncryptionEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.FileEncryption, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                    End If
                Case 19
                    'Bubble Note Support
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.BubbleNotes, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTBubbleEditEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.BubbleNotes, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                    End If
                ' Bubble note audible reading is field 29. It is packed after outline (28) and
                ' before speech to text (30).
                Case 29
                    'Bubble Note Audible Reading
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.BubbleNoteAudibleReading, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not FeatureLocks.gTTBubbleNoteAudibleReading Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.BubbleNoteAudibleReading, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                        'don't unlock anything it will get unlocked in GUI state
                    End If

                Case 26
                    'Local drive
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.LocalDrive, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        ' AndAlso gives the same result as the And used in the cases above; the
                        ' only difference is that the second operand may go unevaluated.
                        If cause = FeatureLocks.LockCause.Network AndAlso Not FeatureLocks.gTTLocalDriveEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.LocalDrive, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                    End If
                Case 27
                    'Brainstorm
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.Brainstorm, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network AndAlso Not FeatureLocks.gTTBrainstormEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.Brainstorm, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                    End If
                Case 28
                    'Outline
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.Outline, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network AndAlso Not FeatureLocks.gTTOutlineEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.Outline, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                    End If
                Case 30
                    'Speech to Text
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.SpeechToText, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network AndAlso Not FeatureLocks.gTTSpeechToTextEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.SpeechToText, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                    End If
                ' MathReader is field 33, the last value PackLockFeatures writes.
                Case 33
                    'MathReader
                    If CShort(LockedFeature) = 0 Then
                        FeatureLocks.Lock(FeatureLocks.Feature.MathReader, cause)
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network AndAlso Not FeatureLocks.gTTMathReaderEnabled Then
                            FeatureLocks.Unlock(FeatureLocks.Feature.MathReader, FeatureLocks.LockCause.Machine)
                        End If
                    Else
                    End If

                ' Field 20 is the password-in-use switch, not a feature lock. "0" clears
                ' gTTPasswordInUse under any cause. "1" sets it only under cause Network; under
                ' any other cause it leaves the current value as it was.
                Case 20
                    'PasswordEnabled
                    If CShort(LockedFeature) = 0 Then
                        gTTPasswordInUse = False
                    ElseIf CShort(LockedFeature) = 1 Then
                        If cause = FeatureLocks.LockCause.Network And Not gTTPasswordInUse Then
                            gTTPasswordInUse = True
                        End If
                    Else
                    End If
                ' Field 21 is the supervisor password text itself and is never passed through
                ' CShort. "*" is what PackLockFeatures writes for an empty or missing password, so
                ' it maps back to "". For example, "*" gives "" and "abc" gives "abc".
                Case 21
                    'SupervisorPassword
                    If LockedFeature <> "*" Then
                        gTTPassword = LockedFeature
                    Else
                        gTTPassword = ""
                    End If
                ' Fields 31 and 32 are read and ignored; PackLockFeatures writes
                ' gTTVoiceNoteEditEnabled and gTTDisplayLinksEnabled at these positions. Passing
                ' over them still advances num, so field 33 still reaches the MathReader case.
                Case 31 'SaveLibraryProfilesEnabled
                Case 32 'SpellTextToReanabled

            End Select


            num += 1
            ' num is advanced before the next read, so LockedFeature always holds the field at
            ' position num when the Select Case runs.
            LockedFeature = Piece(LockFeaturesString, "°", num)

        End While

        ' After all fields are applied, a positive value from FeatureLocks.HelpToyFeatureLocks is
        ' passed to updateHelpToyDocLocks. Zero or a negative value skips the call.
        HTDocLocks = FeatureLocks.HelpToyFeatureLocks
        If HTDocLocks > 0 Then updateHelpToyDocLocks(HTDocLocks)


        ' ChangeGUIState runs before the explicit calls below, so those calls are the last to set
        ' their buttons. Calls that pass a flag enable or disable a button to match it. Calls
        ' inside "If ... = False" only ever disable, leaving the button as ChangeGUIState set it
        ' when the feature is allowed.
        ChangeGUIState()
        ' Prediction is only forced off here. When gTTPredictEnabled is True, nothing in this
        ' routine enables its button.
        If FeatureLocks.gTTPredictEnabled = False Then
            EnableFeature(ButtonFeature.WordPrediction, False)
        End If
        EnableFeature(ButtonFeature.SetupWordLists, FeatureLocks.gTTVocabularyListsEnabled)
        ' The spelling flag drives three commands: spell check, its RMB variant and ranked
        ' spelling.
        EnableFeature(ButtonFeature.SpellCheck, FeatureLocks.gTTSpellEnabled)
        EnableFeature(ButtonFeature.SpellCheckRMB, FeatureLocks.gTTSpellEnabled)
        EnableFeature(ButtonFeature.RankedSpelling, FeatureLocks.gTTSpellEnabled)

        If Not FeatureLocks.gTTAutoSpellEnabled Then
            ' if the AutoSpell feature is locked then we should stop autoSpell
            autoSpell.autoSpellStopAutoSpell()
        End If
        ' Brainstorm and outline each set both their new-document button and their view button
        ' from a single flag.
        EnableFeature(ButtonFeature.NewBrainstorm, FeatureLocks.gTTBrainstormEnabled)
        EnableFeature(ButtonFeature.BrainstormView, FeatureLocks.gTTBrainstormEnabled)
        EnableFeature(ButtonFeature.NewOutline, FeatureLocks.gTTOutlineEnabled)
        EnableFeature(ButtonFeature.OutlineView, FeatureLocks.gTTOutlineEnabled)
        EnableFeature(ButtonFeature.SpeechToText, FeatureLocks.gTTSpeechToTextEnabled)
        ' The online and Google Drive UI receive their flags through their own modules instead of
        ' through EnableFeature.
        Online.OnlineEnableUI(FeatureLocks.gTTOnlineEnabled)
        EnableFeature(ButtonFeature.ProductRegistration, FeatureLocks.gTTRegEnabled)
        EnableFeature(ButtonFeature.Translate, FeatureLocks.gTTTranslationEnabled)
        Call GoogleDriveClient.EnableGoogleDriveFeatures(FeatureLocks.gTTGoogleDriveEnabled)
        ' A locked zone feature disables both the zone edit command and its RMB variant.
        If FeatureLocks.gTTZoneEnabled = False Then
            EnableFeature(ButtonFeature.ZoneEdit, False)
            EnableFeature(ButtonFeature.ZoneEditRMB, False)
        End If
        ' Locking underlying text editing turns off both the edit command and the change-word
        ' command, each with its RMB variant.
        If FeatureLocks.gTTUnderlyingTextEditingEnabled = False Then
            EnableFeature(ButtonFeature.EditUnderlyingText, False)
            EnableFeature(ButtonFeature.EditUnderlyingTextRMB, False)
            EnableFeature(ButtonFeature.ChangeUnderlyingWord, False)
            EnableFeature(ButtonFeature.ChangeUnderlyingWordRMB, False)
        End If
        EnableFeature(ButtonFeature.OpenFromLibrary, FeatureLocks.gTTOpenLibEnabled)
        EnableFeature(ButtonFeature.SaveToLibrary, FeatureLocks.gTTSaveLibEnabled)
        EnableFeature(ButtonFeature.ConfigureLibrary, FeatureLocks.gTTConfigLibEnabled)
        ' The dictionary flag also covers pictures and the extraction of highlights into a
        ' vocabulary study guide, not only definitions.
        If FeatureLocks.gTTDictEnabled = False Then
            EnableFeature(ButtonFeature.GetDefinition, False)
            EnableFeature(ButtonFeature.GetDefinitionRMB, False)
            EnableFeature(ButtonFeature.GetPicture, False)
            EnableFeature(ButtonFeature.GetPictureRMB, False)
            EnableFeature(ButtonFeature.ExtractHighlightsToVocabularyStudyGuide, False)
        End If
        If FeatureLocks.gTTSynonymsEnabled = False Then
            EnableFeature(ButtonFeature.GetSynonyms, False)
            EnableFeature(ButtonFeature.GetSynonymsRMB, False)
        End If
        If FeatureLocks.gTTSyllablesLookupEnabled = False Then
            EnableFeature(ButtonFeature.GetSyllables, False)
            EnableFeature(ButtonFeature.GetSyllablesRMB, False)
        End If
        ' Toolbar and right-mouse-menu customization and the usage log follow their flags in both
        ' directions.
        EnableFeature(ButtonFeature.CustomizeToolbarsAndRightMouseMenu, FeatureLocks.gTTCustTBEnabled)
        EnableFeature(ButtonFeature.UsageLog, FeatureLocks.gTTUsageLogAccess)
        ' The local drive flag gates opening from and saving to the computer, including Save As.
        EnableFeature(ButtonFeature.OpenFromComputer, FeatureLocks.gTTLocalDriveEnabled)
        EnableFeature(ButtonFeature.SaveToComputer, FeatureLocks.gTTLocalDriveEnabled)
        EnableFeature(ButtonFeature.SaveAs, FeatureLocks.gTTLocalDriveEnabled)

        ' Exit Sub keeps normal flow from falling into the handler below.
        Exit Sub

ErrorHandler:
        ' Resume Next returns to the statement after the one that raised. A failure in one field,
        ' or in one EnableFeature call, therefore does not skip the steps after it.
        Assert(False, "StateModule::UnpackLockFeatures()")
        Resume Next


    End Sub

    ''' <summary>
    ''' Builds the packed lock string that UnpackLockFeatures reads, from the current flags and
    ''' password. Values are emitted in a fixed order, so the Nth entry of the list below becomes
    ''' field N on the unpacking side.
    ''' </summary>
    Public Function PackLockFeatures() As String
        ' Any error jumps to the assert at the end, and packing then carries on with the next
        ' statement.
        On Error GoTo ErrorHandler

        ' Position in this list is the field number in UnpackLockFeatures; for example,
        ' gTTPasswordInUse is 20th and gTTPassword 21st. The list is typed as Object so Boolean
        ' flags and the password string can share it and be converted by type in the loop.
        Dim orderedData As IEnumerable(Of Object) =
            New List(Of Object) From {
                FeatureLocks.gTTReadingEnabled, FeatureLocks.gTTPronEnabled, FeatureLocks.gTTPredictEnabled,
                FeatureLocks.gTTVocabularyListsEnabled,
                FeatureLocks.gTTOnlineEnabled, FeatureLocks.gTTRegEnabled, FeatureLocks.gTTZoneEnabled,
                FeatureLocks.gTTUnderlyingTextEditingEnabled, FeatureLocks.gTTOpenLibEnabled,
                FeatureLocks.gTTSaveLibEnabled, FeatureLocks.gTTConfigLibEnabled, FeatureLocks.gTTDictEnabled,
                FeatureLocks.gTTSynonymsEnabled, FeatureLocks.gTTSpellEnabled, FeatureLocks.gTTAutoSpellEnabled,
                FeatureLocks.gTTCustTBEnabled, FeatureLocks.gTTUsageLogAccess, FeatureLocks.gTTFileEncryptionEnabled,
                FeatureLocks.gTTBubbleEditEnabled,
                gTTPasswordInUse, gTTPassword, FeatureLocks.gTTHFEnabled,
                FeatureLocks.gTTSyllablesLookupEnabled, FeatureLocks.gTTTranslationEnabled,
                FeatureLocks.gTTGoogleDriveEnabled, FeatureLocks.gTTLocalDriveEnabled,
                FeatureLocks.gTTBrainstormEnabled, FeatureLocks.gTTOutlineEnabled,
                FeatureLocks.gTTBubbleNoteAudibleReading,
                FeatureLocks.gTTSpeechToTextEnabled, FeatureLocks.gTTVoiceNoteEditEnabled,
                FeatureLocks.gTTDisplayLinksEnabled, FeatureLocks.gTTMathReaderEnabled
            }

        Dim builder As New StringBuilder
        For Each col As Object In orderedData
            Dim strCol As String = String.Empty
            ' Nothing or a String is written as its text, with null or empty replaced by "*". An
            ' empty field would end the loop in UnpackLockFeatures and drop every field after it.
            If col Is Nothing Or TypeOf col Is String Then
                strCol = TryCast(col, String)
                If String.IsNullOrEmpty(strCol) Then
                    strCol = "*"
                End If
            End If
            ' CShort(True) is -1 in Visual Basic, so Math.Abs turns it into 1, while CShort(False)
            ' is 0. True becomes "1" and False becomes "0", the two values UnpackLockFeatures acts
            ' on.
            If TypeOf col Is Boolean Then
                'convert Boolean to 1 or 0
                strCol = CStr(CInt(Math.Abs(CShort(col))))
            End If
            ' Every value, including the last, gets "°" appended; the extra trailing separator is
            ' removed below.
            builder.AppendFormat("{0}{1}", strCol, "°")
        Next
        ' Drops the trailing separator. For example, True, False and an empty password build
        ' "1°0°*°", which becomes "1°0°*". The list always has entries, so the builder holds at
        ' least one separator at this point.
        builder.Remove(builder.Length - "°".Length, "°".Length)

        ' Assigning to the function name sets the return value. If an earlier step failed, Resume
        ' Next arrives here with whatever the builder holds.
        PackLockFeatures = builder.ToString()

        Exit Function
ErrorHandler:
        ' Reports the failure with the routine's name before Resume Next continues packing.
        Assert(False, "StateModule::PackLockFeatures()")
        Resume Next

    End Function

End Module
