' Gathers the exporter's shared numeric constants in one place. Small enumerations come first:
' action codes, output type, overwrite mode, export order, name handling, layout and label
' repetition. Every group numbers its choices from 0 except the action codes, which start at 1.
' Table identifiers and dialog string identifiers follow, then Win32 values for message-queue
' status, registry access and locale queries. Every value is a literal; none is computed from
' another constant, so a change to one never moves another.
Option Strict Off
Option Explicit On
''' <summary>
''' As a Module, every constant here is shared and can be written as ActionCancel rather than
''' PublicConst.ActionCancel.
''' </summary>
Module PublicConst

    'constants for PcdActn method
    Public Const ActionCancel As Short = 1
    Public Const ActionContinue As Short = 2
    ''' <summary>
    ''' The three action codes run 1 to 3, so 0 matches none of them and can be told apart from any
    ''' valid choice.
    ''' </summary>
    Public Const ActionConfigure As Short = 3

    'output configuration
    Public Const OutExcel As Short = 0
    ''' <summary>
    ''' Output type takes one of two values, with 0 selecting Excel and 1 selecting CSV.
    ''' </summary>
    Public Const OutCSV As Short = 1

    'overwrite mode
    Public Const OverWriteNo As Short = 0
    Public Const OverWriteYes As Short = 1
    ''' <summary>
    ''' OverWriteAdd is a third mode beside no and yes, so a variable holding the overwrite mode
    ''' needs a numeric type; a Boolean would lose this value.
    ''' </summary>
    Public Const OverWriteAdd As Short = 2

    'export mode
    Public Const ExportByPosition As Short = 0
    ''' <summary>
    ''' Export order is a two-value choice, with 0 following command position and 1 following
    ''' execution.
    ''' </summary>
    Public Const ExportByExecution As Short = 1

    'name handling
    Public Const ShortName As Short = 0
    ''' <summary>
    ''' Name handling is a two-value choice, with 0 for the short form and 1 for the full form.
    ''' </summary>
    Public Const FullName As Short = 1

    'output layout
    Public Const LayoutByRow As Short = 0
    Public Const LayoutByColumn As Short = 1
    ''' <summary>
    ''' LayoutCustom extends the row and column layouts to a third choice.
    ''' </summary>
    Public Const LayoutCustom As Short = 2
    ''' <summary>
    ''' LabelsOnce and LabelsAlways belong to a separate setting and reuse 0 and 1, so the number
    ''' alone does not show which setting a value came from.
    ''' </summary>
    Public Const LabelsOnce As Short = 0
    Public Const LabelsAlways As Short = 1

    'predefined tables
    Public Const LINE1_SIZE_TABLE As Short = 1
    Public Const LINE2_POSITION_TABLE As Short = 2
    Public Const LINE3_POSITION_TABLE As Short = 3
    Public Const DATUM_SHIFT_TABLE As Short = 4
    Public Const SUMMARY_TABLE As Short = 5
    ''' <summary>
    ''' NOT_USED takes 6 so the table numbers run from 1 to 10 with no gap.
    ''' </summary>
    Public Const NOT_USED As Short = 6
    Public Const LINE2_ORIENTATION_TABLE As Short = 7
    Public Const LINE3_ORIENTATION_TABLE As Short = 8
    Public Const LINE2_BASIC_DIMENSION_TABLE As Short = 9
    Public Const LINE3_BASIC_DIMENSION_TABLE As Short = 10

    'dialog labels
    Public Const IDS_ACTIVE_PARTPROGRAM As Short = 101
    ''' <summary>
    ''' Dialog string identifiers fall in three blocks: 101 to 161 here, then 200 to 228 and 300 to
    ''' 325 below. A loop over 101 to LAST_STRING therefore also meets numbers with no constant,
    ''' such as 162 to 199.
    ''' </summary>
    Public Const IDS_TYPE As Short = 102
    Public Const IDS_EXCEL As Short = 103
    Public Const IDS_CSV As Short = 104
    Public Const IDS_OVERWRITE_MODE As Short = 105
    Public Const IDS_YES As Short = 106
    Public Const IDS_NO As Short = 107
    Public Const IDS_ADD As Short = 108
    Public Const IDS_OUTPUT_LAYOUT As Short = 109
    Public Const IDS_HEADERS As Short = 110
    Public Const IDS_PART_PROGRAM_NAME As Short = 111
    Public Const IDS_SHORT As Short = 112
    Public Const IDS_FULL As Short = 113
    Public Const IDS_PART_NAME As Short = 114
    Public Const IDS_REVISION_NUMBER As Short = 115
    Public Const IDS_SERIAL_NUMBER As Short = 116
    Public Const IDS_STATISTIC_COUNT As Short = 117
    Public Const IDS_DATE_TIME As Short = 118
    Public Const IDS_DIMENSION As Short = 119
    Public Const IDS_BY_ROW As Short = 120
    Public Const IDS_BY_COLUMN As Short = 121
    Public Const IDS_CUSTOM As Short = 122
    Public Const IDS_CUSTOMIZE As Short = 123
    Public Const IDS_UNITS As Short = 124
    Public Const IDS_FIELDS_LABEL As Short = 125
    Public Const IDS_ONCE As Short = 126
    Public Const IDS_ALWAYS As Short = 127
    Public Const IDS_ROW_COL_BLANK_SEPARATOR As Short = 128
    Public Const IDS_DEFAULTS As Short = 129
    Public Const IDS_CANCEL As Short = 130
    Public Const IDS_CONTINUE As Short = 131
    Public Const IDS_PCD2EXCEL As Short = 132
    Public Const IDS_OUTPUT_FILE As Short = 133
    Public Const IDS_ERROR_CAPTION As Short = 134
    Public Const IDS_WARNING_CAPTION As Short = 135
    Public Const IDS_FATAL_ERROR_CAPTION As Short = 136
    Public Const IDS_PCDMIS_MUST_BE_RUNNING As Short = 137
    Public Const IDS_BROWSE As Short = 138
    Public Const IDS_FILE_NAME As Short = 139
    Public Const IDS_FINISH As Short = 140
    Public Const IDS_HEADER_ROW_COL As Short = 141
    Public Const IDS_DATA_ROW_COL As Short = 142
    Public Const IDS_PROGRESSIVE_FILE_NUMBER As Short = 143
    Public Const IDS_ALL_FIELDS As Short = 144
    Public Const IDS_EXPORT_MULTIPLE_INSTANCE As Short = 145
    Public Const IDS_BY_POSITION As Short = 146
    Public Const IDS_BY_EXECUTION As Short = 147
    Public Const IDS_SHOW_EXCEL As Short = 148
    Public Const IDS_NO_ACTIVE_PART_PROGRAM As Short = 149
    Public Const IDS_CONFIGURE As Short = 150
    Public Const IDS_NO_CONFIGURATION As Short = 151
    Public Const IDS_BY_POSITION_ORDER As Short = 152
    Public Const IDS_BY_EXECUTION_ORDER As Short = 153
    Public Const IDS_PCDMIS_STATISTIC As Short = 154
    Public Const IDS_USE_STAT_ON_OFF As Short = 155
    Public Const IDS_USE_TRACEFIELD As Short = 156
    Public Const IDS_OUTPUT_FILE_NOT_DEFINED As Short = 157
    Public Const IDS_ERROR_CREATING_EXCEL As Short = 158
    Public Const IDS_RETRY_INSTALL_EXCEL As Short = 159
    Public Const IDS_IGNORE_FCF As Short = 160
    Public Const IDS_IGNORE_FCF_TOOLTIP As Short = 161
    ''' <summary>
    ''' The 200 block starts here, after the gap that follows 161.
    ''' </summary>
    Public Const IDS_EXPORTING As Short = 200
    Public Const IDS_EXPORTING_DATA As Short = 201
    Public Const IDS_TO As Short = 202
    Public Const IDS_MESSAGES_LOG As Short = 203
    Public Const IDS_STATUS As Short = 204
    Public Const IDS_EXIT As Short = 205
    Public Const IDS_CLOSE As Short = 206
    Public Const IDS_CANCEL_CONFIRM As Short = 207
    Public Const IDS_OVERWRITING_EXCEL As Short = 208
    Public Const IDS_CREATING_NEW_EXCEL As Short = 209
    Public Const IDS_ADDING_SHEET_TO_EXCEL As Short = 210
    Public Const IDS_CAPTION_SEL_FILE_NAME As Short = 211
    Public Const IDS_EXCEL_FILTER As Short = 212
    Public Const IDS_CSV_FILTER As Short = 213
    Public Const IDS_DATE As Short = 214
    Public Const IDS_TIME As Short = 215
    Public Const IDS_OVERWRITING_CSV As Short = 216
    Public Const IDS_CREATING_NEW_CSV As Short = 217
    Public Const IDS_EXPORT_CANCELED As Short = 218
    Public Const IDS_OPEN_FILE_ERROR As Short = 219
    Public Const IDS_WRITE_FILE_ERROR As Short = 220
    Public Const IDS_EXPORT_COMPLETED As Short = 221
    Public Const IDS_ANALIZING As Short = 222
    Public Const IDS_EXPORTING_ELLIPSIS As Short = 223
    Public Const IDS_WRITING_FILE As Short = 224
    Public Const IDS_FINISHED As Short = 225
    Public Const IDS_NO_EXECUTED_COMMANDS As Short = 226
    Public Const IDS_STAT_ON As Short = 227
    Public Const IDS_STAT_OFF As Short = 228
    ''' <summary>
    ''' The 300 block begins here and holds column and field labels.
    ''' </summary>
    Public Const IDS_LABEL_NOMINAL As Short = 300
    Public Const IDS_LABEL_MEASURED As Short = 301
    Public Const IDS_LABEL_TOL_PLUS As Short = 302
    Public Const IDS_LABEL_TOL_MINUS As Short = 303
    Public Const IDS_LABEL_BONUS As Short = 304
    Public Const IDS_LABEL_DEVIATION As Short = 305
    Public Const IDS_LABEL_OOT As Short = 306
    Public Const IDS_LABEL_DEVANG As Short = 307
    Public Const IDS_LABEL_DIMENSION As Short = 308
    Public Const IDS_LABEL_DESCRIPTION As Short = 309
    Public Const IDS_LABEL_AXIS As Short = 310
    Public Const IDS_LABEL_TRACE As Short = 311
    Public Const IDS_LABEL_UM_INCHES As Short = 312
    Public Const IDS_LABEL_UM_MILLIMETERS As Short = 313
    Public Const IDS_LABEL_UNITS As Short = 314
    Public Const IDS_LABEL_FEATURE As Short = 315
    Public Const IDS_LABEL_DATUM_SHIFT As Short = 316
    Public Const IDS_LABEL_SEGMENT As Short = 317
    Public Const IDS_LABEL_SHIFT_X As Short = 318
    Public Const IDS_LABEL_SHIFT_Y As Short = 319
    Public Const IDS_LABEL_SHIFT_Z As Short = 320
    Public Const IDS_LABEL_ROTATION_X As Short = 321
    Public Const IDS_LABEL_ROTATION_Y As Short = 322
    Public Const IDS_LABEL_ROTATION_Z As Short = 323
    Public Const IDS_LABEL_TOL As Short = 324
    Public Const IDS_LABEL_UNUSED_ZONE As Short = 325

    ''' <summary>
    ''' LAST_STRING repeats 325, the value of IDS_LABEL_UNUSED_ZONE and the highest identifier
    ''' above; a new string numbered past 325 needs this raised to match.
    ''' </summary>
    Public Const LAST_STRING As Short = 325

    'constants used with the QS (Queue Status) flags
    Public Const QS_HOTKEY As Integer = 128
    ''' <summary>
    ''' The numeric QS flags are distinct powers of two from 1 to 128, so they combine with Or
    ''' without overlap; for example QS_KEY Or QS_MOUSEMOVE Or QS_MOUSEBUTTON gives 1 + 2 + 4 = 7.
    ''' </summary>
    Public Const QS_KEY As Integer = 1
    Public Const QS_MOUSEBUTTON As Integer = 4
    Public Const QS_MOUSEMOVE As Integer = 2
    Public Const QS_PAINT As Integer = 32
    Public Const QS_POSTMESSAGE As Integer = 8
    Public Const QS_SENDMESSAGE As Integer = 64
    Public Const QS_TIMER As Integer = 16
    ''' <summary>
    ''' These are declared Boolean True, and under Option Strict Off True converts to -1 where a
    ''' number is expected. Since -1 has all bits set, such a value used as a mask covers every flag
    ''' above.
    ''' </summary>
    Public Const QS_ALLINPUT As Boolean = True
    Public Const QS_MOUSE As Boolean = True
    Public Const QS_INPUT As Boolean = True
    Public Const QS_ALLEVENTS As Boolean = True
    Public Const QS_PCD2EXCEL As Boolean = True

    'constants used with registry functions
    'hive (First-level key) constants
    Public Const HKEY_CURRENT_USER As Integer = &H80000001

    'Keys types
    Public Const REG_SZ As Integer = 1

    'Error constants
    Public Const ERROR_SUCCESS As Short = 0
    ''' <summary>
    ''' The hex literal &amp;H80000001 for HKEY_CURRENT_USER is past Integer's positive range, so it
    ''' is stored as -2147483647 with the same bit pattern. ERROR_NONE and ERROR_SUCCESS are both 0,
    ''' so either can test a registry call's result. REG_SZ marks a string value, and
    ''' KEY_QUERY_VALUE asks for read access to values only.
    ''' </summary>
    Public Const ERROR_NONE As Short = 0

    'Access mask constants
    Public Const KEY_QUERY_VALUE As Integer = 1

    'Helper constants
    Public Const LOCALE_SLIST As Integer = 12
    ''' <summary>
    ''' LOCALE_SLIST selects the list separator in Win32 locale queries, and LOCALE_USER_DEFAULT
    ''' (&amp;H400) names the current user's locale.
    ''' </summary>
    Public Const LOCALE_USER_DEFAULT As Integer = &H400

End Module
