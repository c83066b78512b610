' Builds database connection strings for several numbered subsystems, turns lists of query
' parameters into arrays, reads values from name/value condition tables, and declares a factory
' interface for ADO.NET objects. ConnectionText reads a server, login and password for a system
' code. On OS major version 6 it reads them from ini files, and on other versions from the
' local-machine registry. It joins them into a SQL Server style string when every needed part is
' present; otherwise it falls back to Jet OLE DB strings for CSV/XLS or to named entries from
' ConfigSettings. That fallback also sets the shared DbCommon.Connector. ParamController's methods
' work on lists the caller passes in: AttachParameter fills such a list, and ConvArrayToParam or
' CreateParameterByArray turn it into an array.
Imports System.Data
Imports System.Data.SqlClient
Imports EvmeFen
Imports MelleRa.DBA
Imports MySql.Data
Imports MySql.Data.MySqlClient

#Region "メイキングコネクトクラス"
''' <summary>
''' メイキングコネクトクラス
''' </summary>
Public Class MakingConnection2
    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Reads one key from an ini section into the buffer, or the default when the key or file is
    ''' missing. nSize is the buffer size in characters, so with the 256-character builders below a
    ''' longer value comes back cut short.
    ''' </summary>
    Declare Auto Function GetPrivateProfileString Lib "KERNEL32.DLL" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Declare Auto Function GetPrivateProfileInt Lib "KERNEL32.DLL" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' メイキングコネクトテキスト
    ''' </summary>
    ''' <param name="SystemNo">Systemナンバー0(基本),1(本丸),2(二の丸),3(兜),4(建物)など</param>
    ''' <param name="DBName">DB名</param>
    Public Shared Function ConnectionText(ByVal SystemNo As String, ByVal DBName As String, Optional ByVal ServerName As String = "") As String
        ' blnRet is True only when a branch found every required part; at the end it decides
        ' between the built string and the fallback.
        Dim blnRet As Boolean
        Dim ComboText As String = String.Empty
        Dim ReturnVal As String
        Dim osVer As OperatingSystem = Environment.OSVersion
        Dim DB As String = String.Empty
        Dim LoginID As String = String.Empty
        Dim Password As String = String.Empty
        Dim ServerName2 As String = String.Empty
        ' Major version 6 takes the ini-file path for every system code. Any other version reads
        ' the registry, except code 4, which reads an ini file there too.
        If osVer.Version.Major = 6 Then
            ' One buffer is reused for every read and each call overwrites it, so each ToString
            ' must come right after its own read.
            Dim sb As New System.Text.StringBuilder(256)
            Dim driveRoot As String = String.Empty
            ' Takes the root of the common application data folder as the drive root. For
            ' example, "C:\ProgramData" gives "C:\", so the ini path becomes
            ' "C:\ProgramData\ExampleSystems\...".
            driveRoot = System.IO.Path.GetPathRoot(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData))
            ' A code outside these cases leaves server, login and password empty, which sends
            ' control to the fallback; this is how CSV and XLS reach their OLE DB strings.
            Select Case SystemNo
                Case "0"
                    ' A missing file or key yields the empty default, which the check after the
                    ' Select treats as not configured.
                    GetPrivateProfileString("Reg", "kihon_ServerName", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\kihon_reg.ini")
                    ServerName2 = sb.ToString
                    GetPrivateProfileString("Reg", "kihon_LoginID", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\kihon_reg.ini")
                    LoginID = sb.ToString
                    GetPrivateProfileString("Reg", "kihon_Password", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\kihon_reg.ini")
                    Password = sb.ToString
                    DB = DBName
                Case "1"
                    GetPrivateProfileString("Reg", "honmaru_ServerName", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\honmaru_reg.ini")
                    ServerName2 = sb.ToString
                    GetPrivateProfileString("Reg", "honmaru_LoginID", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\honmaru_reg.ini")
                    LoginID = sb.ToString
                    GetPrivateProfileString("Reg", "honmaru_Password", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\honmaru_reg.ini")
                    Password = sb.ToString
                    DB = DBName
                Case "2"
                    GetPrivateProfileString("Reg", "ninomaru_ServerName", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\ninomaru_reg.ini")
                    ServerName2 = sb.ToString
                    GetPrivateProfileString("Reg", "ninomaru_LoginID", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\ninomaru_reg.ini")
                    LoginID = sb.ToString
                    GetPrivateProfileString("Reg", "ninomaru_Password", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\ninomaru_reg.ini")
                    Password = sb.ToString
                    DB = DBName
                Case "3"
                    GetPrivateProfileString("Reg", "kabuto_ServerName", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\kabuto_reg.ini")
                    ServerName2 = sb.ToString
                    GetPrivateProfileString("Reg", "kabuto_LoginID", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\kabuto_reg.ini")
                    LoginID = sb.ToString
                    GetPrivateProfileString("Reg", "kabuto_Password", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\kabuto_reg.ini")
                    Password = sb.ToString
                    DB = DBName
                Case "4"
                    GetPrivateProfileString("Reg", "Tatemono_ServerName", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\Tatemono_reg.ini")
                    ServerName2 = sb.ToString
                    GetPrivateProfileString("Reg", "Tatemono_LoginID", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\Tatemono_reg.ini")
                    LoginID = sb.ToString
                    GetPrivateProfileString("Reg", "Tatemono_Password", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\Tatemono_reg.ini")
                    Password = sb.ToString
                    DB = DBName
                ' For NICE the catalog name comes from the ini file itself, and the DBName
                ' argument is not used as the catalog.
                Case "NICE"
                    GetPrivateProfileString("Reg", "eigyou_ServerName", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\eigyou_reg.ini")
                    ServerName2 = sb.ToString
                    GetPrivateProfileString("Reg", "eigyou_LoginID", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\eigyou_reg.ini")
                    LoginID = sb.ToString
                    GetPrivateProfileString("Reg", "eigyou_Password", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\eigyou_reg.ini")
                    Password = sb.ToString
                    GetPrivateProfileString("Reg", "eigyou_DBName", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\eigyou_reg.ini")
                    DB = sb.ToString
                Case "Shizai"
                    ' Shizai uses the honmaru credentials; a non-empty ServerName argument
                    ' replaces only the server, never the login or password.
                    If ServerName = "" Then
                        GetPrivateProfileString("Reg", "honmaru_ServerName", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\honmaru_reg.ini")
                        ServerName2 = sb.ToString
                    Else
                        ServerName2 = ServerName
                    End If
                    GetPrivateProfileString("Reg", "honmaru_LoginID", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\honmaru_reg.ini")
                    LoginID = sb.ToString
                    GetPrivateProfileString("Reg", "honmaru_Password", "", sb, sb.Capacity, driveRoot & "ProgramData\ExampleSystems\honmaru_reg.ini")
                    Password = sb.ToString
                    DB = DBName
            End Select
            ' If server, login or password is empty, or the NICE database name is empty, the code
            ' falls through to the configured connection strings below.
            If ServerName2 = String.Empty Or LoginID = String.Empty Or Password = String.Empty Or (SystemNo = "NICE" And DB = String.Empty) Then
                blnRet = False
            Else
                ' The trailing semicolon lets the catalog part be appended directly when the
                ' result is assembled.
                ComboText = "Data Source=" & ServerName2 & ";User ID=" & LoginID & ";Password=" & Password & ";Connection Timeout=60;"
                blnRet = True
            End If
        Else
            Try
                Dim strRegPath As String = "SOFTWARE\ExampleSystems"
                Dim strString As String = String.Empty
                Dim strKihon_DBName As String = String.Empty
                Dim strDB1 As String = String.Empty
                Dim strDB2 As String = String.Empty
                Dim Reg As Microsoft.Win32.RegistryKey
                ' OpenSubKey returns Nothing when the key is absent; the first GetValue call then
                ' throws, and the Catch turns that into the fallback. Code 4 does not read Reg, so
                ' it works without the key.
                Reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegPath)
                'Systemナンバーの値によって表示
                Select Case SystemNo
                    Case "0"
                        ' GetValue returns Nothing for a missing value, and VB's = treats Nothing
                        ' as equal to String.Empty, so a missing value counts as empty in the
                        ' check below.
                        ServerName2 = Reg.GetValue("kihon_ServerName")
                        LoginID = Reg.GetValue("kihon_LoginID")
                        Password = Reg.GetValue("kihon_Password")
                        DB = DBName
                    Case "1"
                        ServerName2 = Reg.GetValue("honmaru_ServerName")
                        LoginID = Reg.GetValue("honmaru_LoginID")
                        Password = Reg.GetValue("honmaru_Password")
                        DB = DBName
                    Case "2"
                        ServerName2 = Reg.GetValue("ninomaru_ServerName")
                        LoginID = Reg.GetValue("ninomaru_LoginID")
                        Password = Reg.GetValue("ninomaru_Password")
                        DB = DBName
                    Case "3"
                        ServerName2 = Reg.GetValue("kabuto_ServerName")
                        LoginID = Reg.GetValue("kabuto_LoginID")
                        Password = Reg.GetValue("kabuto_Password")
                        DB = DBName
                    Case "4"
                        Dim sba As New System.Text.StringBuilder(256)
                        Dim commonAppData As String = String.Empty
                        ' Unlike the version-6 branch, this path is joined onto the full common
                        ' application data folder rather than onto its drive root.
                        commonAppData = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
                        GetPrivateProfileString("Reg", "Tatemono_ServerName", "", sba, sba.Capacity, commonAppData & "\ExampleSystems\Tatemono_reg.ini")
                        ServerName2 = sba.ToString
                        GetPrivateProfileString("Reg", "Tatemono_LoginID", "", sba, sba.Capacity, commonAppData & "\ExampleSystems\Tatemono_reg.ini")
                        LoginID = sba.ToString
                        GetPrivateProfileString("Reg", "Tatemono_Password", "", sba, sba.Capacity, commonAppData & "\ExampleSystems\Tatemono_reg.ini")
                        Password = sba.ToString
                        DB = DBName
                    Case "NICE"
                        ServerName2 = Reg.GetValue("eigyou_ServerName")
                        LoginID = Reg.GetValue("eigyou_LoginID")
                        Password = Reg.GetValue("eigyou_Password")
                        DB = Reg.GetValue("eigyou_DBName")
                    Case "Shizai"
                        If ServerName = "" Then
                            ServerName2 = Reg.GetValue("honmaru_ServerName")
                        Else
                            ServerName2 = ServerName
                        End If
                        LoginID = Reg.GetValue("honmaru_LoginID")
                        Password = Reg.GetValue("honmaru_Password")
                        DB = DBName
                End Select
                'レジストリ値が有効かどうか
                If ServerName2 = String.Empty Or LoginID = String.Empty Or Password = String.Empty Or DB = String.Empty Then
                    blnRet = False
                Else
                    ComboText = "Data Source=" & ServerName2 & ";User ID=" & LoginID & ";Password=" & Password & ";Connection Timeout=60;"
                    blnRet = True
                End If
                If Reg IsNot Nothing Then Reg.Close()
            Catch ex As Exception
                ' Any exception in the registry branch, not only a missing key, leads to the
                ' fallback strings.
                blnRet = False
            End Try
        End If
        If blnRet Then
            ' With server srv, login u and DB Sales, the result is "Data Source=srv;User
            ' ID=u;Password=...;Connection Timeout=60;Initial Catalog=Sales;".
            ReturnVal = ComboText & "Initial Catalog=" & DB & ";"
        Else
            Select Case SystemNo
                Case "CSV"
                    ' DBName is treated as a folder: a backslash is appended, and the text driver
                    ' reads the delimited files inside it with no header row.
                    ReturnVal = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DBName & "\;Extended Properties=""Text;HDR=No;FMT=Delimited"""
                Case "XLS"
                    ' Here DBName is the workbook path itself, and HDR=YES makes the first row
                    ' supply column names.
                    ReturnVal = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & DBName & ";Extended Properties=""Excel 8.0;HDR=YES"""
                Case Else
                    ' Only this named-connection fallback sets the shared connector type; this
                    ' function leaves it unchanged for CSV, XLS and a successfully built string.
                    DbCommon.Connector = DbCommon.ConnectionType.SqlServer
                    ' The lookup is by DBName, not SystemNo; any name not listed, including an
                    ' empty one, gets the acNinomaruSeikyu entry.
                    Select Case DBName
                        Case "二の丸請求"
                            ReturnVal = ConfigSettings.ConnectString("acNinomaruSeikyu")
                        Case "二の丸基本"
                            ReturnVal = ConfigSettings.ConnectString("acNinomaruKihon")
                        Case "二の丸財務"
                            ReturnVal = ConfigSettings.ConnectString("acNinomaruZaimu")
                        Case "二の丸受発注"
                            ReturnVal = ConfigSettings.ConnectString("acNinomaruJyuhacyu")
                        Case "DailyReport"
                            ReturnVal = ConfigSettings.ConnectString("acDailyReport")
                        Case "内堀"
                            ReturnVal = ConfigSettings.ConnectString("acUchibori")
                        Case "外堀"
                            ReturnVal = ConfigSettings.ConnectString("acSotobori")
                        Case "大手門"
                            ReturnVal = ConfigSettings.ConnectString("acOotemon")
                        Case "建物管理"
                            ReturnVal = ConfigSettings.ConnectString("acTatemono")
                        Case "koujiyasan"
                            ReturnVal = ConfigSettings.ConnectString("acKoujiyasan")
                        Case "NICE"
                            ReturnVal = ConfigSettings.ConnectString("acNICE")
                        Case "SEKISAN"
                            ReturnVal = ConfigSettings.ConnectString("acSEKISAN")
                        Case Else
                            ReturnVal = ConfigSettings.ConnectString("acNinomaruSeikyu")
                    End Select
            End Select
        End If
        Return ReturnVal
    End Function
End Class
#End Region

#Region "パラメーターコントローラークラス"
''' <summary>
''' パラメーターコントローラークラス
''' </summary>
Public Class ParamController
    ''' <summary>
    ''' パラメータークエリー用の配列
    ''' </summary>
    Dim arySearch As ArrayList

    ''' <summary>
    ''' Clear gives the field a fresh empty list.
    ''' </summary>
    Public Sub New()
        Me.Clear()
    End Sub

    ''' <summary>
    ''' 初期化
    ''' </summary>
    Public Sub Clear()
        arySearch = New ArrayList
    End Sub

    ''' <summary>
    ''' パラメータークエリー用の配列へパラメーターを追加
    ''' ※InsertUpdateして排他確認する時はこの方法で引数にArrayListを渡し、パラメータを設定する。
    ''' </summary>
    Public Sub AttachParameter(ByRef arySearch As ArrayList, ByVal ParamName As String, ByVal data As Object)
        ' The parameter name hides the field, so the new item goes into the caller's list, which
        ' stays owned by the caller.
        arySearch.Add(Helper.CreateHasSettedParameter(ParamName, data))
    End Sub

    ''' <summary>
    ''' パラメータークエリー用の配列を配列へ変換 パラメータープロパティで使用
    ''' </summary>
    Public Sub ConvArrayToParam(ByVal arySearch As ArrayList, ByRef param As IDataParameter())
        '初期化
        ReDim param(0)
        ' ReDim param(0) leaves one empty slot at index 0. Each item grows the array by one and
        ' fills the new last slot, so index 0 stays Nothing: two items give {Nothing, p1, p2}, and
        ' an empty list gives {Nothing}. An item that is not an IDataParameter throws
        ' InvalidCastException.
        For Each Ary As IDataParameter In arySearch
            ReDim Preserve param(param.GetUpperBound(0) + 1)
            param(param.GetUpperBound(0)) = Ary
        Next
    End Sub

    ''' <summary>
    ''' パラメータークエリー用の配列から配列を生成する
    ''' </summary>
    Public Function CreateParameterByArray(ByVal arySearch As ArrayList) As IDataParameter()
        ' Same layout as ConvArrayToParam but returned rather than written to a ByRef argument:
        ' element 0 is Nothing and the items start at index 1.
        Dim param(0) As IDataParameter
        For Each Ary As IDataParameter In arySearch
            ReDim Preserve param(param.GetUpperBound(0) + 1)
            param(param.GetUpperBound(0)) = Ary
        Next
        Return param
    End Function
End Class
#End Region

#Region "ユーティリティークラス"
''' <summary>
''' ユーティリティー
''' </summary>
Public Class Utility

    ''' <summary>
    ''' Looks up a condition by name in a table with columns 項目名 and 値 and returns its value as
    ''' text.
    ''' </summary>
    Public Shared Function GetConditionData(ByVal dtCondition As DataTable, ByVal strColumnNM As String) As String
        Dim DR As DataRow
        Dim rowArray As DataRow()

        Dim strWKData As String = ""

        ' Single quotes are doubled so the name stays a valid literal inside the Select filter;
        ' for example, the name a'b gives the filter 項目名 = 'a''b'.
        rowArray = dtCondition.Select("項目名 = '" & Replace(strColumnNM, "'", "''") & "'", Nothing)
        If (rowArray.Length <> 0) Then
            ' When several rows share the name, only the first returned row is read.
            DR = rowArray(0)
            ' No match and a DBNull value both return an empty string; a non-string value is
            ' converted to text by the assignment.
            If Not IsDBNull(DR("値")) Then strWKData = DR("値")
        End If

        Return strWKData

    End Function

End Class
#End Region

#Region "カスタムデータアクセッサ"
''' <summary>
''' カスタムデータアクセッサ
''' </summary>
Public Interface ICusomDataAccessor
    ''' <summary>
    ''' Each member returns only an ADO.NET interface type, so callers can create a connection,
    ''' command, adapter and parameter without naming a concrete provider.
    ''' </summary>
    Function CreateDatabase() As IDbConnection
    Function CreateCommand() As IDbCommand
    Function CreateAdapter() As IDbDataAdapter
    Function CreateParameter() As IDataParameter
End Interface
#End Region
