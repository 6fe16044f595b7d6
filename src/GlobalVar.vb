' Holds process-wide settings as public shared fields with no logic of its own. Any code can read
' or overwrite them at any time, and every reader sees the same single copy.
Imports Tamir.SharpSsh

Public Class GlobalVar

    Public Shared APP_LANGUAGE_NAME As String
    ''' <summary>
    ''' Window dimensions are stored as strings, so callers must convert them before numeric use;
    ''' fields never assigned stay Nothing.
    ''' </summary>
    Public Shared APP_WINDOW_WIDTH As String
    Public Shared APP_WINDOW_HEIGHT As String
    Public Shared APP_PATH_SOUNDS_TXT_FT_ORIGINAL As String
    Public Shared APP_PATH_SOUNDS_TXT_READY As String
    Public Shared APP_PATH_SOUNDS_LAST_IMPORT As String
    Public Shared APP_LAST_SOURCE_SOUND_TABLE_HOST_NAME As String
    Public Shared APP_LAST_SOURCE_SOUND_TABLE_IP As String

    Public Shared APP_SOUND_FILE_NAME_OLD As String
    Public Shared APP_SOUND_FILE_NAME_NEW As String

    ''' <summary>
    ''' Both flags start False until some code sets them.
    ''' </summary>
    Public Shared APP_LAME_EXIST As Boolean
    Public Shared APP_FTROBOPY_EXIST As Boolean

    'txt vars
    Public Shared TXT_PATH_SOUNDS As String
    Public Shared TXT_SOUND_FILE_PREFIX As String
    Public Shared TXT_SOUND_FILE_ID_PREFIX_DIGITS As String
    Public Shared TXT_SOUND_FILE_NAME_MAX As String
    Public Shared TXT_SOUND_FILE_CHAR As String
    Public Shared TXT_REMOTE_HOST_NAME As String
    Public Shared TXT_REMOTE_IP As String
    Public Shared TXT_REMOTE_USER_NAME As String
    Public Shared TXT_REMOTE_USER_PASSWORD As String


End Class
