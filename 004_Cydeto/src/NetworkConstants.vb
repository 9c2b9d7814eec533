''' <summary>
''' These values are shared with the licence and network server, and changing one breaks agreement
''' with it. Message ids are grouped: 1 to 3 application, 100s users and groups, 200s general, 300s
''' files and reading, 400s licensing, 800s admin. A new message belongs in its block.
''' </summary>
Module NetworkConstants

    ''' <summary>
    ''' Counts product ids 1 to 5; the RTW ids 6 and 7 lie above this count.
    ''' </summary>
    Public Const NET_NUM_PRODUCTS As Short = 5
    ''' <summary>
    ''' -1 marks an unknown product; every real id is positive.
    ''' </summary>
    Public Const NET_PRODID_UNKNOWN As Short = -1
    Public Const NET_PRODID_READ As Short = 1
    Public Const NET_PRODID_SCAN_BW As Short = 2
    Public Const NET_PRODID_SCAN_COLOR As Short = 3
    Public Const NET_PRODID_CLIENT As Short = 4
    Public Const NET_PRODID_ADMINISTRATOR As Short = 5
    Public Const NET_PRODID_RTWCLIENT As Short = 6
    Public Const NET_PRODID_RTWLICENSEDCLIENT As Short = 7


    ''' <summary>
    ''' Server error codes. No 7 is defined, so these are not a dense range.
    ''' </summary>
    Public Const ERR_NO_USER As Short = 1
    Public Const ERR_USER_LOGGED_ON As Short = 2
    Public Const ERR_USER_NOT_LOGGED_ON As Short = 3
    Public Const ERR_MAX_USERS As Short = 4
    Public Const ERR_SERVER_LOCKED As Short = 5
    Public Const ERR_VERSION_MISMATCH As Short = 6
    Public Const ERR_PASSWORD_FAILED As Short = 8

    ''' <summary>
    ''' Separators for message text: fields by §, sub-fields by ¦, their parts by °, end by ». For
    ''' example "A§B¦C»" holds fields A and B¦C, and the second splits into B and C. Field text must
    ''' not contain any of these characters. They are non-ASCII, so client and server must use the
    ''' same text encoding.
    ''' </summary>
    Public Const MSG_DELIM As String = "§"
    Public Const MSG_DELIM_SUB As String = "¦"
    Public Const MSG_DELIM_SUB_SUB As String = "°"
    Public Const MSG_DELIM_END As String = "»"

    ''' <summary>
    ''' Success is 3, not 0. A zero result is the unknown failure, so never test for success with =
    ''' 0.
    ''' </summary>
    Public Const LIC_CHECKOUT_FAIL_UNK As Short = 0
    Public Const LIC_CHECKOUT_FAIL_NOUSER As Short = 1
    Public Const LIC_CHECKOUT_FAIL_CLOCK As Short = 2
    Public Const LIC_CHECKOUT_SUCCESS As Short = 3

    '*************************
    '* Application Messages

    Public Const MSG_ID_ACK As Short = 1            'Generic Acknowledgment
    Public Const MSG_ID_PING As Short = 2           'Check for activity
    Public Const MSG_ID_LOGEVENT As Short = 3           'Logging event

    '****************************
    '* User and Group Management Messages

    Public Const MSG_ID_USERLIST As Short = 100         'Obtain registered user list
    Public Const MSG_ID_LOGON As Short = 101            'Log on to server
    Public Const MSG_ID_CREATEACCOUNT As Short = 102        'Request to create account
    Public Const MSG_ID_LOGOFF As Short = 103           'Log off of server
    Public Const MSG_ID_CHANGEUSER As Short = 104           'Correct for a user issue, reload user object
    Public Const MSG_ID_GROUPLIST As Short = 105            'Obtain registered group list
    Public Const MSG_ID_CREATEGROUP As Short = 106          'Create new group
    Public Const MSG_ID_REMOVEGROUP As Short = 107          'Remove group from server
    Public Const MSG_ID_GROUPMEMBERS As Short = 108     'Obtain group members list
    Public Const MSG_ID_GROUPADDUSER As Short = 109     'Add user to group
    Public Const MSG_ID_GROUPREMOVEUSER As Short = 110      'Remove user from group

    '****************************
    '* General Purpose Messages

    Public Const MSG_ID_CHAT As Short = 200
    Public Const MSG_ID_GETPREFS As Short = 201         'Request user preferences
    Public Const MSG_ID_PREFS As Short = 202            'User preferences message
    Public Const MSG_ID_SAVEPREFS As Short = 203        'Save user preferences
    Public Const MSG_ID_BUTTONSETLIST As Short = 204        'Obtain list of toolbar button sets
    Public Const MSG_ID_BUTTONSETEXISTS As Short = 205      'Check if toolbar button set name exists
    Public Const MSG_ID_GETSERVEROPTION As Short = 206
    Public Const MSG_ID_GETVERSION As Short = 207
    Public Const MSG_ID_GETMESSAGES As Short = 208      'Get private messages for this user
    Public Const MSG_ID_FORCEDTOOLBARSET As Short = 209
    Public Const MSG_ID_GETFORCEDTOOLBARSET As Short = 210
    Public Const MSG_ID_SYSTEMTIME As Short = 220       'Used by Logging, get time from server
    Public Const MSG_ID_GETFORCEDLOCKFEATURES As Short = 221

    '****************************
    '* File Management Messages

    Public Const MSG_ID_OPENFILE As Short = 300              '(Files)	Request to open an existing file
    Public Const MSG_ID_NEWFILE As Short = 301               '(Files) 	New file created, tell server to create empty index
    Public Const MSG_ID_SAVEFILE As Short = 302              '(Files)	File is saved, update server DB
    Public Const MSG_ID_CLOSEFILE As Short = 303             '(Files) 	User is closing a file
    Public Const MSG_ID_SCANPAGE As Short = 304              '(Read) 	Scan image to server and add it to batch file
    Public Const MSG_ID_STARTREAD As Short = 305             '(Read)	User started to read
    Public Const MSG_ID_STOPREAD As Short = 306              '(Read)		User stopped reading
    Public Const MSG_ID_DEFINITION As Short = 307                '(Read)	Request definition from dictionary 
    Public Const MSG_ID_SYNONYMS As Short = 308                  '(Read)	Request Synonyms from thesaurus
    Public Const MSG_ID_SYLLABLES As Short = 309                 '(Read)	Request syllables from syllabulary
    Public Const MSG_ID_SPELLWORD As Short = 310             '(Read) 	Request word spelling 	
    Public Const MSG_ID_SPELLCHECK As Short = 311                '(Files) 	Spell check document
    Public Const MSG_ID_PREDICTIONENABLED As Short = 312             '(Read) 	User enabled word prediction
    Public Const MSG_ID_PREDICTIONDISABLED As Short = 313        '(Read)		User disabled word prediction
    Public Const MSG_ID_WPMCHANGED As Short = 314            '(Read) 	User changed WPM setting
    Public Const MSG_ID_READMODECHANGED As Short = 315       '(Read) 	User changed mode (color/bw)
    Public Const MSG_ID_READUNITCHANGED As Short = 316      '(Read)		User changed reading unit
    Public Const MSG_ID_SPELLCHECKERROR As Short = 317       '(Read)		User spellcheck error, need to tell the server to add this trace
    ''' <summary>
    ''' Distinct values from MSG_ID_LOGON (101) and MSG_ID_LOGOFF (103); code matching one pair will
    ''' not match the other.
    ''' </summary>
    Public Const MSG_ID_LOGIN As Short = 318                 'To be used instead of LOGON/OFF
    Public Const MSG_ID_LOGOUT As Short = 319                'To be used instead of LOGON/OFF
    Public Const MSG_ID_LOGGINGON As Short = 320                 'This message has been transmitted while opening log 
    Public Const MSG_ID_LOGGINGOFF As Short = 321                'This message has been transmitted while closing log
    Public Const MSG_ID_DELETELOG As Short = 322             'User should not see this message
    Public Const MSG_ID_NEWTEXTFILE As Short = 323               'The user created a new TEXT file
    Public Const MSG_ID_NEWIMAGEFILE As Short = 324              'The user created a new IMAGE file
    Public Const MSG_ID_SAVEASFILE As Short = 325                'User saved a file with a new name
    Public Const MSG_ID_DEFINITIONNOTFOUND As Short = 326        'A definition was parsed 
    Public Const MSG_ID_DEFINITIONENCARTA As Short = 327            'Definition was no found in local Dictionary Server, looking online
    Public Const MSG_ID_SYNONYMNOTFOUND As Short = 328           'User requested synnonyms for  a nonexisting word
    Public Const MSG_ID_SPELLERRORREPLACE As Short = 329         'User requested to replace a misspelled word
    Public Const MSG_ID_SPELLERRORSKIP As Short = 330            'User requested to skip a misspelled word
    Public Const MSG_ID_SPELLERRORNOSUGGESTIONS As Short = 331       'Spell checker found a misspelled word with no suggestions
    Public Const MSG_ID_SPELLCHECKREPORT As Short = 332          'Spell checker has finished scanning a document
    Public Const MSG_ID_HIGHLIGHTON As Short = 333               'User pressed highlit, log it
    Public Const MSG_ID_HIGHLIGHTVOCABULARY As Short = 334           'User pressed highlit, o log it
    Public Const MSG_ID_SEARCHVOCABULARY As Short = 335          'User requested a vocabulary search
    Public Const MSG_ID_REPLACEVOCABULARY As Short = 336         'User replaced a word with a word from vocabulary list
    Public Const MSG_ID_INSERTFROMWORDPREDICTION As Short = 337  'Word prediction is enabled and the user selected a word
    Public Const MSG_ID_INSERTFROMVOCABULARYLIST As Short = 338  'User decided to insert a word form Vocabulary List 
    Public Const MSG_ID_PICTUREDICTIONARYLOOKUP As Short = 339   'User has requested a Picture Dictionary Server Lookup
    Public Const MSG_ID_PICTUREDICTIONARYNOTFOUND As Short = 340 'Word not found in the local Picture Dictionary Server. Attempt online lookup.
    Public Const MSG_ID_SYLLABLELOOKUP As Short = 341                'User requested a syllable lookup 
    Public Const MSG_ID_SYLLABLENOTFOUND As Short = 342          'Word requested not found on local syllable server. Attempt online lookup 
    Public Const MSG_ID_READONEWORD As Short = 343           'User instructed the application to read one word in the document

    '****************************
    '* Licensing Messages

    Public Const MSG_ID_LIC_CHECKOUT As Short = 400       'Check out license
    Public Const MSG_ID_LIC_GRANTED As Short = 401            'License check out granted
    Public Const MSG_ID_LIC_RETURN As Short = 402         'Return license check out
    Public Const MSG_ID_LIC_CHECKOUT_COUNT As Short = 403     'Maximum allowed licenses and number of licenses checked out by client
    Public Const MSG_ID_LIC_CHECKOUT_LIST As Short = 404      'List of licensed checked out to user
    Public Const MSG_ID_LIC_SERVER_VALID As Short = 405       'Server is valid
    Public Const MSG_ID_LIC_GENERATE_CODE As Short = 406      'Generate and return an updating code from the server
    Public Const MSG_ID_LIC_RETURN_CODE As Short = 407        'Return the updating code from the server
    Public Const MSG_ID_LIC_INUSE_COUNT As Short = 408        'Return in-use count to the server
    '****************************
    '* Admin Messages

    Public Const MSG_ID_ADMIN_SETLOCKSTATE As Short = 800     'Sets a new lock state
    Public Const MSG_ID_ADMIN_QUERYLOCKSTATE As Short = 801   'Get the current lock state
    Public Const MSG_ID_ADMIN_CURRENTUSERCOUNT As Short = 802 'Get the number of currently logged on users
    Public Const MSG_ID_ADMIN_CURRENTUSERLIST As Short = 803  'Get a list of currently logged on users
    Public Const MSG_ID_ADMIN_DISCONNECTUSER As Short = 804
    Public Const MSG_ID_ADMIN_SENDMESSAGE As Short = 805
    Public Const MSG_ID_ADMIN_ACCOUNTLIST As Short = 806      'get list of all accounts in DB
    Public Const MSG_ID_ADMIN_CREATEACCOUNT As Short = 807    'Create a new user account
    Public Const MSG_ID_ADMIN_DELETEACCOUNT As Short = 808    'Delete a user account
    Public Const MSG_ID_ADMIN_LOADOPTIONS As Short = 809      'Tell the server to load its options from the DB
    Public Const MSG_ID_ADMIN_LEAVEMESSAGE As Short = 810     'Leave a message on the server for a user
    Public Const MSG_ID_ADMIN_SENDTOOLBARSET As Short = 811   'Send a toolbar set to the server
    Public Const MSG_ID_ADMIN_LEAVETOOLBARSET As Short = 812  'Leave a toolbar set on the server for other users, if they need it
    Public Const MSG_ID_ADMIN_GETNUMLICENSES As Short = 813   'Get the number of allowed licenses
    Public Const MSG_ID_ADMIN_SETNUMLICENSES As Short = 814   'Set the number of allowed licenses
    Public Const MSG_ID_ADMIN_SETSERVEROPTION As Short = 817  'Set a server option
    Public Const MSG_ID_ADMIN_SERVICERANENOUGH As Short = 819 'Is the license service running long enough so we can run it?
    Public Const MSG_ID_ADMIN_GETSERVERSN As Short = 820
    Public Const MSG_ID_ADMIN_SETSERVERSN As Short = 821
    ''' <summary>
    ''' 2001 lies outside the 800 block but still fits in Short, whose maximum is 32767.
    ''' </summary>
    Public Const MSG_ID_ADMIN_SHUTDOWNSERVER As Short = 2001

    'license time codes
    Public Const LTG_TCODE_HOURS As String = "1"
    Public Const LTG_TCODE_DAYS As String = "2"
    Public Const LTG_TCODE_WEEKS As String = "3"
    Public Const LTG_TCODE_MONTHS As String = "4"

    '***************
    '* RTW Locks
    Public Const LOCK_ID_READING As Short = 1
    Public Const LOCK_ID_EDIT_PRON As Short = 2
    Public Const LOCK_ID_WORD_PREDICTION As Short = 3
    Public Const LOCK_ID_EDIT_VOCAB As Short = 4
    Public Const LOCK_ID_ONLINE As Short = 5
    Public Const LOCK_ID_REG As Short = 6
    Public Const LOCK_ID_ZONE_EDIT As Short = 7
    Public Const LOCK_ID_UNDERLYING_TEXT As Short = 8
    Public Const LOCK_ID_OPEN_LIB As Short = 9
    Public Const LOCK_ID_SAVE_LIB As Short = 10
    Public Const LOCK_ID_CONFIG_LIB As Short = 11
    Public Const LOCK_ID_DICTIONARY As Short = 12
    Public Const LOCK_ID_SYNONYMS As Short = 13
    Public Const LOCK_ID_SPELL_CHECK As Short = 14
    Public Const LOCK_ID_AUTOSPELL As Short = 15
    Public Const LOCK_ID_CUSTOMIZE As Short = 16
    Public Const LOCK_ID_USAGE_LOG As Short = 17
    Public Const LOCK_ID_ENCRYPTION As Short = 18
    Public Const LOCK_ID_EDIT_BUBBLE_NOTE As Short = 19
    Public Const LOCK_ID_USE_PASSWORD As Short = 20
    Public Const LOCK_ID_PASSWORD As Short = 21
    Public Const LOCK_ID_HF_EDIT As Short = 22
    Public Const LOCK_ID_SYLLABLES_LOOKUP As Short = 23
    Public Const LOCK_ID_TRANSLATION As Short = 24
    Public Const LOCK_ID_GOOGLE_DRIVE As Short = 25
    Public Const LOCK_ID_LOCAL_DRIVE As Short = 26
    Public Const LOCK_ID_BRAINSTORM As Short = 27
    Public Const LOCK_ID_OUTLINE As Short = 28
    Public Const LOCK_ID_BUBBLE_NOTE_AUDIBLE_READING As Short = 29
    Public Const LOCK_ID_SPEECH_TO_TEXT As Short = 30
    Public Const LOCK_ID_VOICE_NOTE_EDIT As Short = 31
    Public Const LOCK_ID_DISPLAY_LINKS As Short = 32
    Public Const LOCK_ID_MATH_READER As Short = 33

    ''' <summary>
    ''' INHERIT (2) is neither on nor off. Converting a state to Boolean makes both 1 and 2 True, so
    ''' compare against these constants.
    ''' </summary>
    Public Const LOCK_STATE_DISABLED As Short = 0
    Public Const LOCK_STATE_ENABLED As Short = 1
    Public Const LOCK_STATE_INHERIT As Short = 2

    ''' <summary>
    ''' Option keys travel as text, so the compiler cannot catch a misspelt key.
    ''' </summary>
    Public Const SERVER_OPTION_LOGON As String = "UserLogon"
    Public Const SERVER_OPTION_ACCOUNT_LIST As String = "ShowAccountList"
    Public Const SERVER_OPTION_LICENSE As String = "AllowLicenseSelection"

    ''' <summary>
    ''' UNDEF is -1 so an unset mode is never mistaken for APP (0).
    ''' </summary>
    Public Const USER_LOGON_UNDEF As Short = -1
    Public Const USER_LOGON_APP As Short = 0
    Public Const USER_LOGON_WIN As Short = 1

    ''' <summary>
    ''' Scope of a lock broadcast: everyone, one user or one group.
    ''' </summary>
    Public Const NET_BROADCAST_LOCKS_ALL As Short = 0
    Public Const NET_BROADCAST_LOCKS_USER As Short = 1
    Public Const NET_BROADCAST_LOCKS_GROUP As Short = 2

End Module
