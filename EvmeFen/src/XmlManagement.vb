' Stores one string value per screen control in an XML settings file under the local application
' data folder and reads it back. Save_ConditionValue and Load_ConditionValue resolve the folder
' through GetCurrentDirAppData with SysNo as its name. They then either build a fresh file with
' CreateXmlFile3 or edit an existing one with RegistXmlFile3. Values sit at
' PictureSettings/System/Settings[@Name='ColumnValue']/Display/Control/Value, and each lookup
' finds a Control by the System, Display and Control names passed in. A read of a missing file or
' Control writes an empty value, so later saves find the node in place.
Imports System.Drawing
Imports System.IO
Imports System.Xml.Linq
Imports System.Xml
Imports System.Xml.XPath

Public Class XmlManagement


    'Sys = Settingsタグ Name = "Name" Value = 引数"SysNo"
    'Dis = Displayタグ Name = "Name" Value = 引数"DisplayNo"
    Public Shared Sub Save_ConditionValue(SysKbn As String, SysNo As String, DisplayNo As String, ControlNo As String _
                                          , Value As String, Optional ByVal FolderName As String = "" _
                                          , Optional ByVal FileName As String = "SearchCondition.xml" _
                                          , Optional ByVal FolderDivision As String = "0")

        'フォルダ名 C:\Documents and Settings\ユーザー\Local Settings\Application Data\TeltavikDataService\SearchSetting
        Dim dir As String = ""
        ' Files live under <LocalAppData>\TeltavikDataService\<SysNo>\[<FolderName>\]. SysKbn only
        ' matters when the file is first created.
        dir = GetCurrentDirAppData(SysNo, FolderName, False)
        ' The folder path always ends in "\", so the name is appended directly: with the defaults
        ' and SysNo "Kabuto" this gives ...\TeltavikDataService\Kabuto\SearchCondition.xml.
        Dim fName As String = dir & FileName

        'ファイルのフルパス
        If File.Exists(fName) Then
            RegistXmlFile3(SysNo, DisplayNo, ControlNo, Value, fName)
        Else
            ' With no file yet, SysKbn only chooses the System element's name in the new document.
            CreateXmlFile3(SysKbn, SysNo, DisplayNo, ControlNo, Value, fName)
        End If

    End Sub

    ''' <summary>
    ''' Builds a document holding one System/Settings/Display/Control chain, attaches the Value to
    ''' that Control and saves, replacing any file at FullPath.
    ''' </summary>
    Private Shared Sub CreateXmlFile3(SysKbn As String, SysNo As String, DisplayNo As String, ControlNo As String, Value As String, FullPath As String)

        Dim x As String = ""
        Dim Query As IEnumerable(Of XElement)

        '■値の格納
        Dim ele3 As XElement = _
             <Value>
                 <%= Value %>
             </Value>

        '■ケースによる分岐　2010/06/08
        Select Case SysKbn
            ' SysKbn "1" and "2" name the System element MainCircle and SecondCircle, and any
            ' other SysKbn uses SysNo itself.
            Case "1"
                x = "MainCircle"
            Case "2"
                x = "SecondCircle"
            Case Else
                x = SysNo
        End Select

        Dim newXmlDecl As XDeclaration = _
            New XDeclaration("1.0", "utf-8", "true")
        Dim doc As XDocument = New XDocument(newXmlDecl, <PictureSettings>
                                                             <System Name=<%= x %>>
                                                                 <Settings Name="ColumnValue">
                                                                     <Display Name=<%= DisplayNo %>>
                                                                         <Control Name=<%= ControlNo %>></Control>
                                                                     </Display>
                                                                 </Settings>
                                                             </System>
                                                         </PictureSettings>)


        Query = From row In doc.XPathSelectElements("//System[@Name='" & SysNo & "']/Settings[@Name='ColumnValue']/Display[@Name='" & DisplayNo & "']/Control[@Name='" & ControlNo & "']")

        ' Indexing a query result goes through ElementAtOrDefault, so this picks the last matching
        ' Control.
        Query(Query.Count - 1).Add(ele3)


        'ドキュメントのセーブ
        doc.Save(FullPath)

    End Sub

    '= RegistXmlFile3 ========================================================

    Private Shared Sub RegistXmlFile3(SysNo As String, DisplayNo As String, ControlNo As String, Value As String, FullPath As String)

        ' SysNodeCnt records which level is missing: 0 when the Control exists, 1 when only the
        ' Control is missing, and 2 when the Display is missing as well.
        Dim SysNodeCnt As Integer

        ' A Nothing value leaves the file untouched, but an empty string is still written.
        If IsNothing(Value) Then
            Exit Sub
        End If

        Dim dlBorder As New FarPoint.Win.DoubleLineBorder(Color.Blue, False, False, True, False)

        'ドキュメントをロード
        Dim Doc As XDocument = XDocument.Load(FullPath)

        '＜設定データの存在チェック用＞
        SysNodeCnt = 0

        Dim QuerySys = From row In Doc.XPathSelectElements("//System[@Name='" & SysNo & "']/Settings[@Name='ColumnValue']/Display[@Name='" & DisplayNo & "']/Control[@Name='" & ControlNo & "']")

        If QuerySys.Count = 0 Then
            'コントロールノードが無い
            SysNodeCnt = 1
        End If

        Dim QueryDisp = From row In Doc.XPathSelectElements("//System[@Name='" & SysNo & "']/Settings[@Name='ColumnValue']/Display[@Name='" & DisplayNo & "']")

        ' This check comes after the Control test, so a missing Display, which also means a
        ' missing Control, replaces 1 with 2.
        If QueryDisp.Count = 0 Then
            'ディスプレイノードが無い
            SysNodeCnt = 2
        End If

        Dim Query As IEnumerable(Of XElement)

        ' For an existing Control only the text of its Value child changes, so each matching
        ' Control must already have one.
        If SysNodeCnt = 0 Then

            'コントロールノードが存在する場合は、値を上書きする

            '《変更後》
            Query = _
                From row In Doc.XPathSelectElements("//System[@Name='" & SysNo & "']/Settings[@Name='ColumnValue']/Display[@Name='" & DisplayNo & "']/Control[@Name='" & ControlNo & "']")

            '既存のコントロールに値をセットする
            For Each Col As XElement In Query
                '_2009.09.10 「根」画面上でJ系統をロードしようとしていると推定
                Col.Element("Value").Value = Value
            Next

        Else

            ' For example, saving Display D1 and Control C2 into a file that holds only D1/C1
            ' takes case 1, while saving D2/C1 takes case 2.
            Select Case SysNodeCnt

                ' An empty Control is appended to the last matching Display.
                Case 1

                    '《配列型》
                    Dim Ele2 As XElement
                    Ele2 = _
                            <Control Name=<%= ControlNo %>>
                            </Control>

                    Query = _
                        From row In Doc.XPathSelectElements("//System[@Name='" & SysNo & "']/Settings[@Name='ColumnValue']/Display[@Name='" & DisplayNo & "']")

                    Query(Query.Count - 1).Add(Ele2)

                ' A new Display with an empty Control goes under the ColumnValue Settings of the
                ' System named SysNo, which must already exist.
                Case 2

                    '《配列型》
                    Dim Ele1 As XElement
                    Ele1 = _
                        <Display Name=<%= DisplayNo %>>
                            <Control Name=<%= ControlNo %>>
                            </Control>
                        </Display>

                    Query = _
                        From row In Doc.XPathSelectElements("//System[@Name='" & SysNo & "']/Settings[@Name='ColumnValue']")

                    Query(Query.Count - 1).Add(Ele1)

            End Select

            'ドキュメントをセーブ
            Doc.Save(FullPath)

            'ドキュメントをロード
            XDocument.Load(FullPath)

            '値の格納
            Dim Ele3 As XElement = _
                 <Value>
                     <%= Value %>
                 </Value>

            ' The Control just added is found again and given its Value child, so it ends up
            ' shaped like one from CreateXmlFile3.
            Query = _
                From row In Doc.XPathSelectElements("//System[@Name='" & SysNo & "']/Settings[@Name='ColumnValue']/Display[@Name='" & DisplayNo & "']/Control[@Name='" & ControlNo & "']")

            Query(Query.Count - 1).Add(Ele3)

        End If

        'ドキュメントのセーブ
        Doc.Save(FullPath)

    End Sub

    ''' <summary>
    ''' Returns the stored Value text for one Control, or "" when none is stored yet; SysKbn only
    ''' affects a newly created file.
    ''' </summary>
    Public Shared Function Load_ConditionValue(SysKbn As String, SysNo As String, DisplayNo As String, ControlNo As String, Optional ByVal FolderName As String = "" _
                                          , Optional ByVal FileName As String = "SearchCondition.xml" _
                                          , Optional ByVal FolderDivision As String = "0") As String

        Dim ValueRtn As String = ""
        'ファイルのパス
        Dim dir As String = ""
        dir = GetCurrentDirAppData(SysNo, FolderName, False)

        'ファイルのフルパス
        Dim fName As String = dir & FileName

        '検索コード
        Dim BunruiKbn As String = "ColumnValue"

        '設定ファイルの存在チェック
        If Not File.Exists(fName) Then

            '初期化して作成
            CreateXmlFile3(SysKbn, SysNo, DisplayNo, ControlNo, "", fName)

            Return ValueRtn

        End If

        '設定ファイルをロードする
        Dim Doc As XDocument = XDocument.Load(fName)

        'Valueノードの検索
        Dim Query = _
            From row In Doc.XPathSelectElements("//System[@Name='" & SysNo & "']/Settings[@Name='ColumnValue']/Display[@Name='" & DisplayNo & "']/Control[@Name='" & ControlNo & "']")

        ' A missing Control or Display is added with an empty Value, so the next
        ' Save_ConditionValue finds the node and overwrites it.
        If Query.Count = 0 Then
            '初期化して作成
            RegistXmlFile3(SysNo, DisplayNo, ControlNo, "", fName)

            Return ValueRtn

        End If

        'Valueが存在する場合

        For Each Vel As XElement In Query
            ' When several Controls match, the loop keeps the last one's Value.
            ValueRtn = Vel.Element("Value").Value
        Next

        Return ValueRtn

    End Function

    ''' <summary>
    ''' Builds
    ''' &lt;LocalAppData&gt;\TeltavikDataService[\&lt;server&gt;]\&lt;AppName&gt;\[&lt;DirName&gt;\],
    ''' creating it if needed, and always ends with "\". For example, AppName "Kabuto" and DirName
    ''' "SearchSetting" give ...\TeltavikDataService\Kabuto\SearchSetting\.
    ''' </summary>
    Public Shared Function GetCurrentDirAppData(ByVal AppName As String, Optional ByVal DirName As String = "", Optional ByVal AddServerName As Boolean = False) As String

        ' SystemNo is only used as the key passed to GetServerName.ServerName when AddServerName
        ' is True; the save and load paths above pass False.
        Dim SystemNo As String = ""

        Select Case AppName
            Case "CommonCircle"
                SystemNo = "0"
            Case "MainCircle"
                SystemNo = "1"
            Case "SecondCircle"
                SystemNo = "2"
            Case "Kabuto"
                SystemNo = "3"
            Case "Tatemono"
                SystemNo = "4"
            Case Else
                SystemNo = "0"
        End Select

        Dim SvrName As String = ""
        Dim AppData As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        Dim AppData1 As String = "\TeltavikDataService"
        Dim StrRtn As String = String.Empty
        Dim stTmp As String = String.Empty


        '2010.05.09 共有設定　保存場所変更
        '----------------------------------------
        If AddServerName = True Then
            ' The server folder goes between TeltavikDataService and AppName; for Kabuto the key
            ' is "3".
            SvrName = "\" & GetServerName.ServerName(SystemNo)
            StrRtn = AppData & AppData1 & SvrName
        Else
            StrRtn = AppData & AppData1
        End If

        ' An empty AppName adds no folder, which leaves ...\TeltavikDataService\ once the closing
        ' "\" is added.
        If AppName <> "" Then
            StrRtn = StrRtn & "\" & AppName
        End If


        '2010/04/22
        '----------------------------------------
        If DirName <> "" Then
            '2010/05/11 検索条件情報　保存場所修正
            '----------------------------------------------
            StrRtn = StrRtn & "\" & DirName & "\"
        Else
            StrRtn += "\"
        End If
        '----------------------------------------


        If Not System.IO.Directory.Exists(StrRtn) Then
            '指定フォルダが存在していない
            System.IO.Directory.CreateDirectory(StrRtn)
        Else
            '既存
        End If

        Return StrRtn

    End Function

    '2010/03/31
    Public Shared Function GetCurrentDirProgramData(ByVal AppName As String, Optional ByVal DirName As String = "", Optional ByVal strCompanyName As String = "\石田データサービス(株)\") As String

        Dim AppData As String
        AppData = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

        Dim StrRtn As String = String.Empty
        Dim stTmp As String = String.Empty

        ' strCompanyName is appended as given, so it must begin with "\". The root is
        ' CommonApplicationData, C:\ProgramData on Windows.
        StrRtn = AppData & strCompanyName
        ' AppName and DirName each get a leading and trailing "\", so the default strCompanyName
        ' with AppName "X" and DirName "Y" gives <ProgramData>\<company>\\X\\Y\.
        If AppName <> "" Then
            StrRtn = StrRtn & "\" & AppName & "\"
        End If

        If DirName <> "" Then
            StrRtn = StrRtn & "\" & DirName & "\"
        End If

        If Not System.IO.Directory.Exists(StrRtn) Then
            '指定フォルダが存在していない
            System.IO.Directory.CreateDirectory(StrRtn)
        Else
            '既存
        End If

        ' With both names empty, the result is AppData plus strCompanyName, which ends in "\" only
        ' if strCompanyName does.
        Return StrRtn

    End Function

End Class
