' Builds a database connection string for a named system, choosing its source by whether
' DataBaseChange.xml exists in the folder returned by EvmeFen.XmlManagement.GetCurrentDirAppData.
' With that file, each SystemNo selects an XML section whose ServerName, LoginID and Password
' entries are joined into a Data Source/User ID/Password string, followed by an Initial Catalog.
' Without it, the cloud systems get a MySQL string for a local port, PELRIMEX is composed from its
' own XML as in the other branch, and every other SystemNo is handed to
' MakingConnection2.ConnectionText with the same three arguments. Every path assigns the
' function's own return variable, which is returned at the end.
Imports System.Data.Odbc
Imports EvmeFen

Public Class MakingConnection

  ''' <summary>
  ''' XMLからConectionTextを生成する
  ''' </summary>
  ''' <param name="SystemNo">システムNo 0:オープン系 1：メインフレーム系 2：ｆｒｏｎｔｓ系 3:鳩標準系 4:建物起動系 5:BUP</param>
  ''' <param name="DBName">DB名</param>
  ''' <returns>ConectionText</returns>
  ''' <remarks></remarks>
  Public Shared Function ConnectionText(ByVal SystemNo As String, ByVal DBName As String, Optional ByVal ServerName As String = "") As String

    ' Stays empty unless server, login and password are all non-empty, so the result can be just
    ' the catalog part.
    Dim ConnectionSvrUse As String = String.Empty
    Dim osData As OperatingSystem = System.Environment.OSVersion
    Dim tmpDB As String = String.Empty
    Dim appPath As String
    Dim XmlPath As String
    Dim tmpServer As String = String.Empty
    Dim tmpLoginID As String = String.Empty
    Dim tmpPassword As String = String.Empty
    Dim SelectSystemName As String = ""
    ' Passed unchanged to every Load_ConditionValue call in both branches.
    Dim ServerVersion As String = "0"

    appPath = EvmeFen.XmlManagement.GetCurrentDirAppData("", "", False)  'アプリケーションのパスを取得
    ' No separator is inserted here, so the folder from GetCurrentDirAppData must already end with
    ' one for the file to be found.
    XmlPath = appPath & "DataBaseChange.xml"

    ' Only this file's existence chooses the branch, even for PELRIMEX, which reads
    ' DataBaseChangePELRIMEX.xml in both branches.
    If System.IO.File.Exists(XmlPath) = True Then
      'ConectionText共通部
      Select Case SystemNo
        ' Systems 0 through 4 differ only in the XML section they read; the database name is the
        ' caller's DBName as given.
        Case "0"
            tmpServer = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Kihon", "ServerName", "", "DataBaseChange.xml", ServerVersion)
            tmpLoginID = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Kihon", "LoginID", "", "DataBaseChange.xml", ServerVersion)
            tmpPassword = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Kihon", "Password", "", "DataBaseChange.xml", ServerVersion)
            tmpDB = DBName
        Case "1"
            tmpServer = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Honmaru", "ServerName", "", "DataBaseChange.xml", ServerVersion)
            tmpLoginID = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Honmaru", "LoginID", "", "DataBaseChange.xml", ServerVersion)
            tmpPassword = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Honmaru", "Password", "", "DataBaseChange.xml", ServerVersion)
            tmpDB = DBName
        Case "2"
            tmpServer = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Ninomaru", "ServerName", "", "DataBaseChange.xml", ServerVersion)
            tmpLoginID = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Ninomaru", "LoginID", "", "DataBaseChange.xml", ServerVersion)
            tmpPassword = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Ninomaru", "Password", "", "DataBaseChange.xml", ServerVersion)
            tmpDB = DBName
        Case "3"
            tmpServer = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Kabuto", "ServerName", "", "DataBaseChange.xml", ServerVersion)
            tmpLoginID = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Kabuto", "LoginID", "", "DataBaseChange.xml", ServerVersion)
            tmpPassword = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Kabuto", "Password", "", "DataBaseChange.xml", ServerVersion)
            tmpDB = DBName
        Case "4"
            tmpServer = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Tatemono2", "ServerName", "", "DataBaseChange.xml", ServerVersion)
            tmpLoginID = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Tatemono2", "LoginID", "", "DataBaseChange.xml", ServerVersion)
            tmpPassword = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Tatemono2", "Password", "", "DataBaseChange.xml", ServerVersion)
            tmpDB = DBName
        ' Shizai reuses the Honmaru section's login and password, but a non-empty ServerName
        ' argument replaces the server read from XML.
        Case "Shizai"
          If ServerName = "" Then
            tmpServer = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Honmaru", "ServerName", "", "DataBaseChange.xml", ServerVersion)
          Else
            tmpServer = ServerName
          End If
          tmpLoginID = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Honmaru", "LoginID", "", "DataBaseChange.xml", ServerVersion)
          tmpPassword = EvmeFen.XmlManagement.Load_ConditionValue("", "", "Honmaru", "Password", "", "DataBaseChange.xml", ServerVersion)
          tmpDB = DBName
        ' PELRIMEX reads every value from DataBaseChangePELRIMEX.xml rather than
        ' DataBaseChange.xml.
        Case "PELRIMEX"
          If ServerName = "" Then
            tmpServer = EvmeFen.XmlManagement.Load_ConditionValue("", "", "PELRIMEX", "ServerName", "", "DataBaseChangePELRIMEX.xml", ServerVersion)
          Else
            tmpServer = ServerName
          End If
          tmpLoginID = EvmeFen.XmlManagement.Load_ConditionValue("", "", "PELRIMEX", "LoginID", "", "DataBaseChangePELRIMEX.xml", ServerVersion)
          tmpPassword = EvmeFen.XmlManagement.Load_ConditionValue("", "", "PELRIMEX", "Password", "", "DataBaseChangePELRIMEX.xml", ServerVersion)
          tmpDB = DBName

        ' The cloud sites take server and database from XML but a fixed login; an empty DBName
        ' entry falls back to BuildInfo, and the DBName argument is never used.
        Case "CloudSC"
          'Cloud用 CloudSystem - SC
          If ServerName = "" Then
                tmpServer = EvmeFen.XmlManagement.Load_ConditionValue("", "", "CloudSC", "ServerName", "", "DataBaseChange.xml", ServerVersion)
          Else
            tmpServer = ServerName
          End If

          'ConectionStringビルダのプロパティにそのまま渡すため
          tmpDB = EvmeFen.XmlManagement.Load_ConditionValue("", "", "CloudSC", "DBName", "", "DataBaseChange.xml", ServerVersion)
          If tmpDB = "" Then
            tmpDB = "BuildInfo"
          End If
          tmpLoginID = "root"
          tmpPassword = "YOUR_DB_PASSWORD"

        Case "CloudDR"
          'Cloud用 CloudSystem - DR
          If ServerName = "" Then
            tmpServer = EvmeFen.XmlManagement.Load_ConditionValue("", "", "CloudDR", "ServerName", "", "DataBaseChange.xml", ServerVersion)
          Else
            tmpServer = ServerName
          End If

          'ConectionStringビルダのプロパティにそのまま渡すため
          tmpDB = EvmeFen.XmlManagement.Load_ConditionValue("", "", "CloudDR", "DBName", "", "DataBaseChange.xml", ServerVersion)
          If tmpDB = "" Then
            tmpDB = "BuildInfo"
          End If
          tmpLoginID = "root"
          tmpPassword = "YOUR_DB_PASSWORD"
        Case "CloudAR"
          'Cloud用 CloudSystem - AR
          If ServerName = "" Then
            tmpServer = EvmeFen.XmlManagement.Load_ConditionValue("", "", "CloudAR", "ServerName", "", "DataBaseChange.xml", ServerVersion)
          Else
            tmpServer = ServerName
          End If

          'ConectionStringビルダのプロパティにそのまま渡すため
          tmpDB = EvmeFen.XmlManagement.Load_ConditionValue("", "", "CloudAR", "DBName", "", "DataBaseChange.xml", ServerVersion)
          If tmpDB = "" Then
            tmpDB = "BuildInfo"
          End If
          tmpLoginID = "root"
          tmpPassword = "YOUR_DB_PASSWORD"
      End Select

      ' If any of the three values is empty, the whole server part is dropped and only the catalog
      ' part remains.
      If tmpServer = String.Empty Or tmpLoginID = String.Empty Or tmpPassword = String.Empty Then
      Else
        ConnectionSvrUse = "Data Source=" & tmpServer & ";User ID=" & tmpLoginID & ";Password=" & tmpPassword & ";Connection Timeout=60;"        'ＤＢサーバークライアント用のControlText
      End If

      ' Example: server srvA, login u, password p and DBName Sales give Data Source=srvA;User
      ' ID=u;Password=p;Connection Timeout=60;Initial Catalog=Sales;. A SystemNo matching no case,
      ' such as 5, leaves every value empty and gives Initial Catalog=;. connectionText is the
      ' function's return variable, because VB names ignore case.
      connectionText = ConnectionSvrUse & "Initial Catalog=" & tmpDB & ";"

    Else
      Select Case SystemNo
        Case "CloudSC", "CloudDR", "CloudAR"
          ' The builder renders its properties as key=value pairs with its own key names, not the
          ' Data Source/Initial Catalog keys used in the XML branch.
          Dim csb As New MySql.Data.MySqlClient.MySqlConnectionStringBuilder
          '接続先サーバーの指定とポートの設定
          '※OpenVPN通して居ることが前提
          csb.Server = "127.0.0.1"
          csb.Port = 13306
          ' The login and catalog are those the XML branch sets in code for the cloud sites.
          tmpLoginID = "root"
          tmpPassword = "YOUR_DB_PASSWORD"
          tmpDB = "BuildInfo"

          'ログインユーザーID
          csb.UserID = tmpLoginID
          'パスワードを設定します
          csb.Password = tmpPassword
          'データベース名を設定します
          csb.Database = tmpDB

          connectionText = csb.ToString
        Case "PELRIMEX"
          ' The string is composed the same way as in the XML branch, with values read from
          ' DataBaseChangePELRIMEX.xml.
          If ServerName = "" Then
            tmpServer = EvmeFen.XmlManagement.Load_ConditionValue("", "", "PELRIMEX", "ServerName", "", "DataBaseChangePELRIMEX.xml", ServerVersion)
          Else
            tmpServer = ServerName
          End If
          tmpLoginID = EvmeFen.XmlManagement.Load_ConditionValue("", "", "PELRIMEX", "LoginID", "", "DataBaseChangePELRIMEX.xml", ServerVersion)
          tmpPassword = EvmeFen.XmlManagement.Load_ConditionValue("", "", "PELRIMEX", "Password", "", "DataBaseChangePELRIMEX.xml", ServerVersion)
          tmpDB = DBName

          ' The same rule as the XML branch applies: any empty value drops the server part and
          ' leaves only the catalog.
          If tmpServer = String.Empty Or tmpLoginID = String.Empty Or tmpPassword = String.Empty Then
          Else
                ConnectionSvrUse = "Data Source=" & tmpServer & ";User ID=" & tmpLoginID & ";Password=" & tmpPassword & ";Connection Timeout=60;"        'ＤＢサーバークライアント用のControlText
          End If

          connectionText = ConnectionSvrUse & "Initial Catalog=" & tmpDB & ";"
        Case Else
          ' Any other SystemNo, including 0 through 4 and Shizai, is resolved entirely by
          ' MakingConnection2 when the XML file is absent.
          connectionText = MakingConnection2.ConnectionText(SystemNo, DBName, ServerName)
      End Select
    End If

    Return connectionText

  End Function
End Class
