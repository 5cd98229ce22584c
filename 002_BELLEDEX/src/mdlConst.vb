''' <summary>
''' Shared names used by the other modules: log and ini file names, default FTP and database
''' connection values that GetServerNM falls back to when the ini has no entry, ini section and key
''' names, message-box titles, and the enum that selects ChgvalEx's conversion.
''' </summary>
Public Module mdlConst
    ''-------------------------------------------------------------------------------
    ''　LOGファイル名称
    ''-------------------------------------------------------------------------------
    Public Const gsLogName As String = "ErrLog"


    ''-------------------------------------------------------------------------------
    ''　iniファイル名称
    ''-------------------------------------------------------------------------------
    '''' 本プログラムのINIファイル
    Public Const gsiniMYName As String = "NewUpDataPG.ini"
    '''' updata_updata
    Public Const gsiniUPDATE As String = "updata.ini"

    ''-------------------------------------------------------------------------------
    ''FTPsebar共通定数
    ''-------------------------------------------------------------------------------
    Public Const FTPSvrID As String = "YOUR_FTP_USER"
    Public Const FTPSvrPW As String = "YOUR_FTP_PASSWORD"
    Public Const FTPSvrNM As String = "203.0.113.10"

    Public Const strServerName As String = "203.0.113.10"
    Public Const strUserID As String = "YOUR_DB_USER"
    Public Const strPassword As String = "YOUR_DB_PASSWORD"
    ''' <summary>
    ''' The database name is never read from the ini; ConnectDB always uses this constant.
    ''' </summary>
    Public Const strDataBaseName As String = "updatasever"

    'INIファイル名(FTPサーバー上のINIファイル)
    Public Const gsINISectionFTP As String = "DataFTPServer"
    ''' <summary>
    ''' These keys belong to the gsINISectionFTP section of the local ini. ServerNM also supplies
    ''' the database host in ConnectDB, and ServerID and ServerPW supply the FTP credential.
    ''' </summary>
    Public Const gsINIserverNM As String = "ServerNM"
    Public Const gsINIFileADD As String = "FileADD"
    Public Const gsINIServerID As String = "ServerID"
    Public Const gsINIServerPW As String = "ServerPW"
    Public Const gsINIDBUserID As String = "DBUserID"
    Public Const gsINIDBPassword As String = "DBPassword"

    ''' <summary>
    ''' Main reads gsINIPGPASS from this section as the working directory of the program it starts
    ''' when the database connection fails.
    ''' </summary>
    Public Const gsINISectPG As String = "TargetPGNM"
    Public Const gsINIPGNM As String = "PGNM"
    Public Const gsINIPGPASS As String = "PGPASS"

    'メッセージタイトル
    '共通メッセージタイトル
    Public G_MSG_確認 As String = "確認メッセージ"   '確認メッセージ
    Public G_MSG_情報 As String = "情報メッセージ"   '情報メッセージ
    Public G_MSG_注意 As String = "エラーメッセージ"    '注意メッセージ  エラーとはアクションが異なるもの
    ''' <summary>
    ''' These titles are module fields rather than constants; G_MSG_警告 is the title of Main's
    ''' connection-error box.
    ''' </summary>
    Public G_MSG_警告 As String = "システムエラー"    '警告メッセージ

    ''' <summary>
    ''' In ChgvalEx, 文字 converts Nothing or DBNull to "" and anything else to a String, while 数字
    ''' converts Nothing or DBNull to 0 and anything else to a number.
    ''' </summary>
    Enum G_HENSUUTYPE
        文字
        数字
    End Enum

End Module
