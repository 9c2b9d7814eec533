Option Strict Off
Option Explicit On

' Named message numbers for GetMsg. The texts are in <language folder>\K3000Msg.txt.
' GetMsg takes its number ByRef As Short, so the enums are Short. The numbers lie in 11000-11299,
' a block no literal GetMsg call uses, and inside the 8000-12000 range InitBabelizer expects for
' the highest message number.

''' <summary>Messages of the assignment palette (frmAssignmentPal).</summary>
Public Enum MsgNums As Short
    AssignmentPaletteName = 11000
    OpenAssignmentDocument = 11001
    OpenResponseDocument = 11002
    DoSaveInProgress = 11003
    DoSubmit = 11004
    DoDone = 11005
    ResponseDocumentName = 11006
    PreviousAnswersLoaded = 11007
    ErnRemovePreviousAnswersSIP = 11008
    AdamAssignmentSaveFail = 11009
    AdamAssignmentSubmitFail = 11010
    AssignmentSaveInProgress1 = 11011
End Enum

''' <summary>Messages of the column-note save options, page collation and colour-pick dialogs.</summary>
Public Enum MsgIDs As Short
    MSG_CANCEL = 11100
    MSG_SAVECOLNOTEOPTION_LABEL = 11101
    MSG_SAVECOLNOTEOPTION_REPLACE = 11102
    MSG_SAVECOLNOTEOPTION_APPEND = 11103
    MSG_SAVECOLNOTEOPTION_SAVEOPTIONS = 11104
    MSG_COLLATEPAGES_TITLE = 11110
    MSG_COLLATEPAGES_ERROR = 11111
    MSG_COLLATEPAGES_MESSAGE = 11112
    MSG_CONFIRM_COLOR_PICK_TITLE = 11120
    MSG_CONFIRM_COLOR_PICK_CANCEL = 11121
    MSG_CONFIRM_COLOR_PICK_OK = 11122
    MSG_CONFIRM_COLOR_PICK_MESSAGE = 11123
End Enum

''' <summary>Labels and tooltips of the outline palette (frmOutlinePal).</summary>
Public Enum KESID As Short
    IDS_LABEL_SUBTOPIC = 11200
    IDS_LABEL_LEFT = 11201
    IDS_LABEL_RIGHT = 11202
    IDS_LABEL_NOTE = 11203
    IDS_LABEL_DELETE = 11204
    IDS_LABEL_PREFIX_LABEL = 11205
    IDS_LABEL_NUMERIC = 11206
    IDS_LABEL_LEGAL = 11207
    IDS_LABEL_BULLETS = 11208
    IDS_LABEL_ROMAN_NUMERALS = 11209
    IDS_LABEL_ALPHA_NUMERALS = 11210
    IDS_LABEL_NO_PREFIX = 11211
    IDS_LABEL_OUTLINE_PALETTE = 11212
    IDS_LABEL_CREATE_DRAFT_FROM_OUTLINE = 11213
    IDS_LABEL_ALL_SUBTOPICS_UNDER_THIS_NODE_WILL_BE_DELETED = 11214
    IDS_LABEL_CONFIRM_DELETE = 11215
    IDS_LABEL_NEW_MAP = 11216
    IDS_HELP_ADD_TOPIC = 11220
    IDS_HELP_ADD_SUBTOPIC = 11221
    IDS_HELP_MOVE_LEFT_PROMOTE = 11222
    IDS_HELP_MOVE_RIGHT_DEMOTE = 11223
    IDS_HELP_MOVE_UP = 11224
    IDS_HELP_MOVE_DOWN = 11225
    IDS_HELP_NOTE = 11226
End Enum
