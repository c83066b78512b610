' Saves and restores FarPoint Spread column layouts in per-user XML files, stored under
' LocalApplicationData\TeltavikDataService unless an AppFolder is given, and keyed by a system
' name and a program name. Each public entry point builds a folder path through
' GetCurrentDirAppData or the AppFolder override. It then either writes a new file or merges into
' the existing one. The file tree is Setting, then a system element, then a program element, then
' one Column element per sheet column. The two save routines store the FpSpread in the shared
' Spread field before their private builders read its ActiveSheet, while Load_SpreadWidth applies
' only the stored widths back by column position and DeleteData removes a program's entries.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' Every member shown is Shared, so the class is used without an instance and its only state is the
''' Spread field, which lives across calls.
''' </summary>
Public Class ColumnSetting

#Region "項目の設定"

    ''' <summary>
    ''' Set by Init_Save_SpreadWidth and Save_SpreadWidth just before they call the private
    ''' builders, which read Spread.ActiveSheet instead of taking the spread as a parameter; a
    ''' builder called without that assignment would read whatever spread the previous save left
    ''' here, or Nothing. Load_SpreadWidth and DeleteData do not use this field.
    ''' </summary>
    Private Shared Spread As FpSpread

    ''' <summary>
    ''' 初期化｜列幅と表示状態を保存する
    ''' </summary>
    ''' <param name="fpSpread">対象のスプレッド</param>
    ''' <param name="AppName">AppData以下の会社名</param>
    ''' <param name="SystemName">システム名</param>
    ''' <param name="ProgramName">プログラム名</param>
    ''' <param name="FolderName">フォルダ名</param>
    ''' <param name="FileName">ファイル名</param>
    ''' <param name="AppFolder">アプリケーションフォルダ 指定がなければ%AppDtat%</param>
    ''' <remarks></remarks>
    Public Shared Sub Init_Save_SpreadWidth(ByVal fpSpread As FpSpread, ByVal AppName As String, _
                         ByVal SystemName As String, ByVal ProgramName As String, Optional ByVal FolderName As String = "", _
                         Optional ByVal FileName As String = "InitColumnSetting.xml", Optional ByVal AppFolder As String = "")

        ' GetCurrentDirAppData creates its folder as a side effect, so the AppData folder exists
        ' even when AppFolder replaces the path just below.
        Dim strDirName As String = GetCurrentDirAppData(AppName, FolderName)

        If AppFolder <> "" Then
            ' With AppFolder given, AppName is left out of the path, for example
            ' AppFolder\TeltavikDataService\FolderName.
            strDirName = AppFolder & "\TeltavikDataService\" & FolderName
        End If

        ' Only the AppFolder form can be missing at this point, because GetCurrentDirAppData has
        ' already created the folder it returns.
        If System.IO.Directory.Exists(strDirName) = False Then
            System.IO.Directory.CreateDirectory(strDirName)
        End If

        ' The GetCurrentDirAppData result already ends in a backslash, so that form gets two
        ' separators in a row here; the AppFolder form ends in FolderName with none.
        Dim fullPath As String = strDirName & "\" & FileName

        Spread = fpSpread

        ' An existing file is merged into, so initial layouts already stored for other system and
        ' program pairs in the same file are kept; only a missing file is written from scratch.
        If System.IO.File.Exists(fullPath) Then
            AddInitData(SystemName, ProgramName, fullPath)
        Else
            CreateInitXmlFile(SystemName, ProgramName, fullPath)
        End If
    End Sub

    ''' <summary>
    ''' Writes a new file holding only this system and program, with a Width and a Display element
    ''' per column of the active sheet. Code page 65001 is UTF-8, so the declaration names that
    ''' encoding.
    ''' </summary>
    Private Shared Sub CreateInitXmlFile(ByVal strSystemName As String, ByVal strProgramName As String, ByVal strFullPath As String)
        Dim sEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(65001)
        Dim i As Integer
        Dim sDisplay As String
        Dim iWidth As Integer

        Dim xmlData As XmlDataDocument = New XmlDataDocument
        Dim xmlDeclararation As XmlDeclaration = _
          xmlData.CreateXmlDeclaration("1.0", sEncoding.BodyName, Nothing)

        ' <Setting> 要素の作成 
        Dim setting As XmlElement = xmlData.CreateElement("Setting")

        ' <System> 要素の作成
        Dim systemNode As XmlElement = xmlData.CreateElement("System")
        systemNode.SetAttribute("Name", strSystemName)

        ' <Program> 要素の作成
        Dim program As XmlElement = xmlData.CreateElement("Program")
        program.SetAttribute("Name", strProgramName)

        ' 各要素へのデータ設定
        With Spread.ActiveSheet()
            For i = 0 To .Columns.Count - 1
                ' CInt rounds to the nearest integer and sends halves to the even neighbour, so a
                ' width of 60.5 is stored as 60 and a width of 61.5 as 62.
                iWidth = CInt(.Columns(i).Width)
                sDisplay = ""
                If .Columns(i).Visible Then
                    ' Assigning a Boolean to the String variable gives the text True or False,
                    ' which is what the Display element ends up holding.
                    sDisplay = True
                Else
                    sDisplay = False
                End If

                Dim column As XmlElement = xmlData.CreateElement("Column")
                ' Index records the column position, but the readers in this class pair Column
                ' elements with sheet columns by their order in the file, not by this attribute.
                column.SetAttribute("Index", CStr(i))

                Dim width As XmlElement = xmlData.CreateElement("Width")
                Dim widthText As XmlText = xmlData.CreateTextNode(CStr(iWidth))
                width.AppendChild(widthText)
                column.AppendChild(width)

                width = xmlData.CreateElement("Display")
                widthText = xmlData.CreateTextNode(sDisplay)
                width.AppendChild(widthText)
                column.AppendChild(width)

                program.AppendChild(column)
            Next
        End With

        ' xmlDataに内容を設定
        xmlData.AppendChild(xmlDeclararation)
        systemNode.AppendChild(program)
        setting.AppendChild(systemNode)
        ' The root element is appended after the declaration added above, which keeps the
        ' declaration as the document's first node, as XML requires.
        xmlData.AppendChild(setting)

        ' ファイルに保存
        xmlData.Save(strFullPath)

        xmlDeclararation = Nothing
        setting = Nothing
        xmlData = Nothing
        sEncoding = Nothing

        xmlData = New System.Xml.XmlDataDocument
        xmlData.Load(strFullPath)
        setting = xmlData.DocumentElement
    End Sub

    ''' <summary>
    ''' Records the initial layout for a system and program pair only once: if the matching program
    ''' already has Column children, nothing is written and the file keeps the first snapshot taken.
    ''' Systems and programs are matched by their Name attribute, whatever the element's tag.
    ''' </summary>
    Private Shared Sub AddInitData(ByVal strSystemName As String, ByVal strProgramName As String, ByVal strFullPath As String)
        Dim xmlFile As New XmlDocument
        Dim program As XmlNodeList = Nothing
        Dim programElement As XmlElement = Nothing
        Dim systemNodes As XmlNodeList = Nothing
        Dim systemElement As XmlElement = Nothing

        xmlFile.Load(strFullPath)

        ' ルート要素 <Setting> を取得
        Dim setting As XmlElement = xmlFile.DocumentElement

        Dim sysElement As XmlElement

        ' システム項目が存在するか検索
        For Each sysElement In setting
            ' Matching is on the Name attribute alone, so both the System element from
            ' CreateInitXmlFile and a SystemName element created below are found by later calls.
            If sysElement.GetAttribute("Name") = strSystemName Then
                '  該当するシステム配下のプログラム名を検索する
                systemNodes = sysElement.ChildNodes
                ' システムの一覧から存在すればシステムのノードを取得しておく
                systemElement = sysElement
                Exit For
            End If
        Next

        '項目が存在しない場合はシステム項目の作成
        Dim workElement As XmlElement

        ' An existing system with no children (all its programs deleted) is reused, as in AddData.
        If IsNothing(systemNodes) Then
            '  システムが存在しない場合はシステムノードを作成
            systemElement = xmlFile.CreateElement("SystemName")
            ' New nodes made in this method are tagged SystemName and ProgramName rather than
            ' System and Program; since the lookups compare only Name, either tag is found again.
            systemElement.SetAttribute("Name", strSystemName)
            setting.AppendChild(systemElement)
        Else
            '  システムが存在する場合は各システム配下のプログラム名から該当するプログラムが存在するか検索する
            For Each workElement In systemNodes
                ' The first program with a matching Name wins, and its ChildNodes are taken as the
                ' Column elements.
                If workElement.GetAttribute("Name") = strProgramName Then
                    '    存在する場合ノードを設定
                    '    該当するシステム配下のプロパティ項目を検索する
                    program = workElement.ChildNodes
                    Exit For
                End If
            Next
        End If

        '項目が存在しない場合はプログラム項目の作成
        Dim columnElement As XmlElement

        Dim textNode As XmlText
        Dim i As Integer
        Dim iWidth As Integer
        Dim sDisplay As String
        Dim worksheet As SheetView
        worksheet = Spread.ActiveSheet
        ' A matching program with no children counts as absent, so a new ProgramName element is
        ' appended after it and the empty one is left in place.
        If IsNothing(program) OrElse program.Count = 0 Then
            'プログラムが存在しない場合はプログラムノードを作成
            programElement = xmlFile.CreateElement("ProgramName")
            programElement.SetAttribute("Name", strProgramName)
            ' 各要素へのデータ設定
            With worksheet
                For i = 0 To .Columns.Count - 1
                    'データ設定
                    iWidth = CInt(.Columns(i).Width)

                    sDisplay = ""
                    If .Columns(i).Visible Then
                        sDisplay = True
                    Else
                        sDisplay = False
                    End If

                    columnElement = xmlFile.CreateElement("Column")
                    columnElement.SetAttribute("Index", CStr(i))

                    workElement = xmlFile.CreateElement("Width")
                    textNode = xmlFile.CreateTextNode(CStr(iWidth))
                    workElement.AppendChild(textNode)
                    columnElement.AppendChild(workElement)

                    workElement = xmlFile.CreateElement("Display")
                    textNode = xmlFile.CreateTextNode(sDisplay)
                    workElement.AppendChild(textNode)
                    columnElement.AppendChild(workElement)

                    programElement.AppendChild(columnElement)
                Next
            End With

            ' systemElement is either the system matched above or the one just created, so it is
            ' set whenever this line runs.
            systemElement.AppendChild(programElement)
            ' The file is written only on this branch; when the program already has columns, the
            ' method returns without saving anything.
            xmlFile.Save(strFullPath)

            xmlFile = Nothing
            setting = Nothing
        End If
        worksheet = Nothing
    End Sub

    ''' <summary>
    ''' 列幅・フォント・背景色を保存する
    ''' </summary>
    ''' <param name="fpSpread">対象のスプレッド</param>
    ''' <param name="AppName">AppData以下の会社名</param>
    ''' <param name="SystemName">システム名</param>
    ''' <param name="ProgramName">プログラム名</param>
    ''' <param name="FolderName">フォルダ名</param>
    ''' <param name="FileName">ファイル名</param>
    ''' <param name="AppFolder">アプリケーションフォルダ 指定がなければ%AppDtat%</param>
    ''' <remarks></remarks>
    Public Shared Sub Save_SpreadWidth(ByVal fpSpread As FpSpread, ByVal AppName As String, _
                         ByVal SystemName As String, ByVal ProgramName As String, ByVal FolderName As String, _
                         Optional ByVal FileName As String = "ColumnSetting.xml", Optional ByVal AppFolder As String = "")

        ' Uses the same folder rules as Init_Save_SpreadWidth, but FolderName is required and the
        ' default file is ColumnSetting.xml, so the current layout and the initial one are kept in
        ' separate files.
        Dim strDirName As String = GetCurrentDirAppData(AppName, FolderName)

        If AppFolder <> "" Then
            strDirName = AppFolder & "\TeltavikDataService\" & FolderName
        End If

        If System.IO.Directory.Exists(strDirName) = False Then
            System.IO.Directory.CreateDirectory(strDirName)
        End If

        Dim fullPath As String = strDirName & "\" & FileName

        Spread = fpSpread

        ' An existing file is updated in place by AddData, while a missing one is created by
        ' CreateXmlFile and holds only this pair.
        If System.IO.File.Exists(fullPath) Then
            AddData(SystemName, ProgramName, fullPath)
        Else
            CreateXmlFile(SystemName, ProgramName, fullPath)
        End If
    End Sub

    ''' <summary>
    ''' Writes a new file in which each column gets Width, FontName, FontStyle, FontSize, BackColor,
    ''' Display and BorderLine elements, with font and colour taken from the column's cell in row 0.
    ''' </summary>
    Private Shared Sub CreateXmlFile(ByVal strSystemName As String, ByVal strProgramName As String, ByVal strFullPath As String)
        Dim sEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(65001)
        Dim i As Integer
        Dim sDisplay As String
        Dim iWidth As Integer
        Dim sBackColor As String
        Dim sFontName As String
        Dim sFontSize As String
        Dim sFontStyle As String
        Dim sBorderLine As String

        Dim xmlData As XmlDataDocument = New XmlDataDocument
        Dim xmlDeclararation As XmlDeclaration = _
          xmlData.CreateXmlDeclaration("1.0", sEncoding.BodyName, Nothing)

        ' <Setting> 要素の作成 
        Dim setting As XmlElement = xmlData.CreateElement("Setting")

        ' <System> 要素の作成
        Dim systemNode As XmlElement = xmlData.CreateElement("System")
        systemNode.SetAttribute("Name", strSystemName)

        ' <Program> 要素の作成
        Dim program As XmlElement = xmlData.CreateElement("Program")
        program.SetAttribute("Name", strProgramName)

        ' 各要素へのデータ設定
        With Spread.ActiveSheet()
            For i = 0 To .Columns.Count - 1
                'データ設定
                iWidth = CInt(.Columns(i).Width)
                sDisplay = ""
                sFontName = ""
                sFontSize = ""
                sFontStyle = ""
                sBackColor = ""
                sBorderLine = ""
                ' With no rows there is no cell to read, so the font and colour elements are
                ' written empty. The same happens when the first cell has no Font, since BackColor
                ' is read only inside that check.
                If .Rows.Count <> 0 Then
                    If Not IsNothing(.Cells(0, i).Font) Then
                        sFontName = .Cells(0, i).Font.Name
                        ' FontStyle is stored as the CStr of the style flags. FontSize is a Single
                        ' that becomes text through the implicit conversion when it is assigned to
                        ' the String.
                        sFontStyle = CStr(.Cells(0, i).Font.Style)
                        sFontSize = .Cells(0, i).Font.Size
                        Dim col As Color = .Cells(0, i).BackColor
                        ' ToArgb packs alpha, red, green and blue into one signed Integer, so
                        ' opaque colours are stored as negative numbers; for example, opaque white
                        ' is stored as -1.
                        sBackColor = CStr(col.ToArgb)
                    End If
                End If
                If .Columns(i).Visible Then
                    sDisplay = True
                Else
                    sDisplay = False
                End If

                Dim column As XmlElement = xmlData.CreateElement("Column")
                column.SetAttribute("Index", CStr(i))

                Dim width As XmlElement = xmlData.CreateElement("Width")
                Dim widthText As XmlText = xmlData.CreateTextNode(CStr(iWidth))
                width.AppendChild(widthText)
                column.AppendChild(width)

                width = xmlData.CreateElement("FontName")
                widthText = xmlData.CreateTextNode(sFontName)
                width.AppendChild(widthText)
                column.AppendChild(width)

                width = xmlData.CreateElement("FontStyle")
                widthText = xmlData.CreateTextNode(sFontStyle)
                width.AppendChild(widthText)
                column.AppendChild(width)

                width = xmlData.CreateElement("FontSize")
                widthText = xmlData.CreateTextNode(sFontSize)
                width.AppendChild(widthText)
                column.AppendChild(width)

                width = xmlData.CreateElement("BackColor")
                widthText = xmlData.CreateTextNode(sBackColor)
                width.AppendChild(widthText)
                column.AppendChild(width)

                width = xmlData.CreateElement("Display")
                widthText = xmlData.CreateTextNode(sDisplay)
                width.AppendChild(widthText)
                column.AppendChild(width)

                width = xmlData.CreateElement("BorderLine")
                widthText = xmlData.CreateTextNode(sBorderLine)
                width.AppendChild(widthText)
                column.AppendChild(width)

                program.AppendChild(column)
            Next
        End With

        ' xmlDataに内容を設定
        xmlData.AppendChild(xmlDeclararation)
        systemNode.AppendChild(program)
        setting.AppendChild(systemNode)
        xmlData.AppendChild(setting)

        ' ファイルに保存
        xmlData.Save(strFullPath)

        xmlDeclararation = Nothing
        setting = Nothing
        xmlData = Nothing
        sEncoding = Nothing

        xmlData = New System.Xml.XmlDataDocument
        xmlData.Load(strFullPath)
        setting = xmlData.DocumentElement
    End Sub

    ''' <summary>
    ''' Merges the current layout into an existing file. A missing system is created, and a missing
    ''' or empty program gets full column entries. A program that already has columns only has its
    ''' Width values overwritten.
    ''' </summary>
    Private Shared Sub AddData(ByVal strSystemName As String, ByVal strProgramName As String, ByVal strFullPath As String)
        Dim xmlFile As New XmlDocument
        Dim program As XmlNodeList = Nothing
        Dim programElement As XmlElement = Nothing
        Dim systemNodes As XmlNodeList = Nothing
        Dim systemElement As XmlElement = Nothing

        xmlFile.Load(strFullPath)

        ' ルート要素 <Setting> を取得
        Dim setting As XmlElement = xmlFile.DocumentElement

        Dim sysElement As XmlElement

        ' システム項目が存在するか検索
        For Each sysElement In setting
            If sysElement.GetAttribute("Name") = strSystemName Then
                '  該当するシステム配下のプログラム名を検索する
                systemNodes = sysElement.ChildNodes
                ' システムの一覧から存在すればシステムのノードを取得しておく
                systemElement = sysElement
                Exit For
            End If
        Next

        '項目が存在しない場合はシステム項目の作成
        Dim workElement As XmlElement

        ' systemNodes is assigned together with systemElement in the search above, so it is set
        ' whenever this branch runs.
        If Not IsNothing(systemElement) Then
            '  システムが存在する場合は各システム配下のプログラム名から該当するプログラムが存在するか検索する
            For Each workElement In systemNodes
                If workElement.GetAttribute("Name") = strProgramName Then
                    '    存在する場合ノードを設定
                    '    該当するシステム配下のプロパティ項目を検索する
                    program = workElement.ChildNodes
                    ' Keeping the matched element lets an existing empty program be filled in
                    ' below, instead of a second element being added as AddInitData does.
                    programElement = workElement
                    Exit For
                End If
            Next
        Else
            '  システムが存在しない場合はシステムノードを作成
            systemElement = xmlFile.CreateElement("System")
            ' The new system element here is tagged System, like those from CreateXmlFile, whereas
            ' AddInitData tags its new ones SystemName.
            systemElement.SetAttribute("Name", strSystemName)
            setting.AppendChild(systemElement)
        End If

        '項目が存在しない場合はプログラム項目の作成
        If IsNothing(programElement) Then
            ' The new program element is not attached yet; it joins systemElement only after its
            ' Column children have been added.
            programElement = xmlFile.CreateElement("ProgramName")
            programElement.SetAttribute("Name", strProgramName)
        End If
        Dim columnElement As XmlElement

        Dim textNode As XmlText
        Dim sBackColor As String
        Dim sFontName As String
        Dim sFontSize As String
        Dim sFontStyle As String
        Dim sBorderLine As String
        Dim i As Integer
        Dim iWidth As Integer
        Dim sDisplay As String
        Dim worksheet As SheetView
        worksheet = Spread.ActiveSheet

        ' 各要素へのデータ設定
        With worksheet
            ' A matched program with no Column children takes this branch as well, so its existing
            ' element is filled rather than replaced.
            If IsNothing(program) OrElse program.Count = 0 Then
                For i = 0 To .Columns.Count - 1
                    'データ設定
                    iWidth = CInt(.Columns(i).Width)
                    sBackColor = ""
                    sFontName = ""
                    sFontSize = ""
                    sFontStyle = ""
                    sBorderLine = ""

                    If .Rows.Count <> 0 Then
                        If Not IsNothing(worksheet.Cells(0, i).Font) Then
                            sFontName = worksheet.Cells(0, i).Font.Name
                            sFontStyle = CStr(worksheet.Cells(0, i).Font.Style)
                            sFontSize = worksheet.Cells(0, i).Font.Size
                            Dim col As Color = worksheet.Cells(0, i).BackColor
                            sBackColor = CStr(col.ToArgb)
                        End If
                    End If

                    sDisplay = ""
                    If .Columns(i).Visible Then
                        sDisplay = True
                    Else
                        sDisplay = False
                    End If

                    columnElement = xmlFile.CreateElement("Column")
                    columnElement.SetAttribute("Index", CStr(i))

                    workElement = xmlFile.CreateElement("Width")
                    textNode = xmlFile.CreateTextNode(CStr(iWidth))
                    workElement.AppendChild(textNode)
                    columnElement.AppendChild(workElement)

                    workElement = xmlFile.CreateElement("FontName")
                    textNode = xmlFile.CreateTextNode(sFontName)
                    workElement.AppendChild(textNode)
                    columnElement.AppendChild(workElement)

                    workElement = xmlFile.CreateElement("FontStyle")
                    textNode = xmlFile.CreateTextNode(sFontStyle)
                    workElement.AppendChild(textNode)
                    columnElement.AppendChild(workElement)

                    workElement = xmlFile.CreateElement("FontSize")
                    textNode = xmlFile.CreateTextNode(sFontSize)
                    workElement.AppendChild(textNode)
                    columnElement.AppendChild(workElement)

                    workElement = xmlFile.CreateElement("BackColor")
                    textNode = xmlFile.CreateTextNode(sBackColor)
                    workElement.AppendChild(textNode)
                    columnElement.AppendChild(workElement)

                    workElement = xmlFile.CreateElement("Display")
                    textNode = xmlFile.CreateTextNode(sDisplay)
                    workElement.AppendChild(textNode)
                    columnElement.AppendChild(workElement)

                    workElement = xmlFile.CreateElement("BorderLine")
                    textNode = xmlFile.CreateTextNode(sBorderLine)
                    workElement.AppendChild(textNode)
                    columnElement.AppendChild(workElement)

                    programElement.AppendChild(columnElement)
                Next
                ' When programElement is already in the tree, AppendChild first detaches it, so an
                ' existing empty program ends up as the system's last child rather than appearing
                ' twice.
                systemElement.AppendChild(programElement)
                xmlFile.Save(strFullPath)
            Else
                ' 修正
                Dim w As Integer
                Dim xmlItem As XmlElement
                Dim widths As XmlNodeList
                Dim cw As Integer
                Dim width2 As XmlElement

                w = 0
                ' Column elements are paired with sheet columns by order through w: the first
                ' Column takes its width from sheet column 0, the second from column 1, and so on,
                ' whatever the Index attribute says.
                For Each xmlItem In program
                    widths = xmlItem.GetElementsByTagName("Width")
                    For Each width2 In widths
                        cw = CInt(worksheet.Columns(w).Width)
                        ' Only Width is refreshed. Font, colour, visibility and border keep their
                        ' first saved values. The width is rounded with CInt, as for new entries.
                        width2.FirstChild.Value = CStr(cw)
                    Next
                    w = w + 1
                Next
            End If
        End With
        worksheet = Nothing

        '置換したものを保存
        xmlFile.Save(strFullPath)

        xmlFile = Nothing
        setting = Nothing
    End Sub

    ''' <summary>
    ''' 列幅設定を取得
    ''' </summary>
    ''' <param name="AppName">AppData以下の会社名</param>
    ''' <param name="SystemName">システム名</param>
    ''' <param name="ProgramName">プログラム名</param>
    ''' <param name="FolderName">フォルダ名</param>
    ''' <param name="FileName">ファイル名</param>
    ''' <param name="AppFolder">アプリケーションフォルダ 指定がなければ%AppDtat%</param>
    ''' <remarks></remarks>
    Public Shared Sub Load_SpreadWidth(ByRef fpSpread As FpSpread, ByVal AppName As String, _
                         ByVal SystemName As String, ByVal ProgramName As String, Optional ByVal FolderName As String = "", _
                         Optional ByVal FileName As String = "ColumnSetting.xml", Optional ByVal AppFolder As String = "")

        ' The folder is built through GetCurrentDirAppData, so the AppData folder gets created
        ' even when no file is found and nothing is loaded.
        Dim strDirName As String = GetCurrentDirAppData(AppName, FolderName)

        If AppFolder <> "" Then
            strDirName = AppFolder & "\TeltavikDataService\" & FolderName
        End If

        Dim FullPath As String = ""

        FullPath = strDirName & "\" & FileName

        ' A missing file leaves the sheet's current widths untouched.
        If System.IO.File.Exists(FullPath) = False Then
            Return
        End If

        Dim border As DoubleLineBorder
        Dim noneBorder As DoubleLineBorder
        Dim firstFlg As Boolean
        Dim xmlFile As New XmlDocument
        border = New DoubleLineBorder(Color.Blue, False, False, True, False)
        noneBorder = New DoubleLineBorder(Color.White, False, False, False, False)
        firstFlg = False

        Dim worksheet As SheetView

        ' Only the sheet's column widths are changed in this method; the font, colour and Display
        ' values stored by the save routines are not applied here.
        worksheet = fpSpread.ActiveSheet

        xmlFile.Load(FullPath)

        ' ルート要素 <Setting> を取得
        Dim rootElement As XmlElement = xmlFile.DocumentElement

        Dim counter As Integer
        Dim widthes As XmlNodeList

        '   システムに該当するノードを取得する
        Dim systems As XmlNodeList = Nothing
        Dim systemNode As XmlElement
        '   プログラムのノードのリストを取得する
        Dim programs As XmlNodeList = Nothing
        Dim program As XmlElement
        Dim column As XmlElement
        Dim width As XmlElement
        '   該当するシステムのノードから取得
        For Each systemNode In rootElement
            ' Only the first system whose Name matches is used, and an empty system or program
            ' ends the method without changing the sheet.
            If systemNode.GetAttribute("Name") = SystemName Then
                'システムノードを取得
                systems = systemNode.ChildNodes
                Exit For
            End If
        Next
        If IsNothing(systems) = False Then
            '該当するプログラムが見つかる場合プログラムを取得
            If systems.Count = 0 Then
                Exit Sub
            End If
            For Each program In systems
                If program.GetAttribute("Name") = ProgramName Then
                    '   該当するプログラムのノードからプロパティノードのリストを取得する
                    programs = program.ChildNodes
                    Exit For
                End If
            Next
            If IsNothing(programs) = False Then
                '各プロパティのNodeを取得する
                If programs.Count = 0 Then
                    Exit Sub
                End If
                counter = 0
                ' Columns are applied by position: the n-th Column element sets sheet column n, and
                ' saved columns past the sheet's last are skipped.
                For Each column In programs
                    If counter >= worksheet.ColumnCount Then Exit For
                    '   該当するWidthのノードからプロパティノードのリストを取得する
                    widthes = column.GetElementsByTagName("Width")
                    For Each width In widthes
                        ' 幅の復元
                        worksheet.Columns(counter).Width = CSng(width.FirstChild.Value)
                    Next

                    counter = counter + 1
                Next
                worksheet = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' 列幅の削除処理
    ''' </summary>
    ''' <param name="AppName">AppData以下の会社名</param>
    ''' <param name="SystemName">システム名</param>
    ''' <param name="ProgramName">プログラム名</param>
    ''' <param name="FolderName">フォルダ名</param>
    ''' <param name="FileName">ファイル名</param>
    ''' <param name="AppFolder">アプリケーションフォルダ 指定がなければ%AppDtat%</param>
    ''' <remarks></remarks>
    Public Shared Sub DeleteData(ByVal AppName As String, ByVal SystemName As String, ByVal ProgramName As String, _
                                Optional ByVal FolderName As String = "", _
                                Optional ByVal FileName As String = "ColumnSetting.xml", Optional ByVal AppFolder As String = "")

        ' Removes every program element with the given Name under the first matching system, then
        ' saves. Nothing is written when the file or the system is missing, or when the system has
        ' no children.
        Dim strDirName As String = GetCurrentDirAppData(AppName, FolderName)

        If AppFolder <> "" Then
            strDirName = AppFolder & "\TeltavikDataService\" & FolderName
        End If

        Dim FullPath As String = strDirName & "\" & FileName

        If System.IO.File.Exists(FullPath) = False Then
            Return
        End If

        Dim border As DoubleLineBorder
        Dim noneBorder As DoubleLineBorder
        Dim firstFlg As Boolean
        Dim xmlFile As New XmlDocument
        border = New DoubleLineBorder(Color.Blue, False, False, True, False)
        noneBorder = New DoubleLineBorder(Color.White, False, False, False, False)
        firstFlg = False

        xmlFile.Load(FullPath)

        ' ルート要素 <Setting> を取得
        Dim rootElement As XmlElement = xmlFile.DocumentElement

        ' SystemNameのElementをすべて取得
        Dim nodes As XmlNodeList
        nodes = rootElement.GetElementsByTagName(ProgramName)

        Dim counter As Integer

        '   システムに該当するノードを取得する
        Dim systems As XmlNodeList = Nothing
        Dim systemNode As XmlElement
        Dim systemElement As XmlElement = Nothing
        '   プログラムのノードのリストを取得する
        Dim program As XmlElement

        '   該当するシステムのノードから取得
        For Each systemNode In rootElement
            If systemNode.GetAttribute("Name") = SystemName Then
                'システムノードを取得
                systems = systemNode.ChildNodes
                systemElement = systemNode
                Exit For
            End If
        Next
        If IsNothing(systems) = False Then
            '該当するプログラムが見つかる場合プログラムを取得
            If systems.Count = 0 Then
                Exit Sub
            End If
            ' The loop runs backwards because ChildNodes is a live list: removing item 1 of three
            ' shifts the old item 2 into slot 1, which a forward loop would then skip.
            For counter = systems.Count - 1 To 0 Step -1
                program = systems.Item(counter)
                If program.GetAttribute("Name") = ProgramName Then
                    ' Every match is removed, not only the first, so several program elements that
                    ' share a Name are all cleared by one call.
                    systemElement.RemoveChild(systems.Item(counter))
                End If
            Next
            ' The file is saved whenever the system has children, even if no program matched and
            ' nothing changed.
            xmlFile.Save(FullPath)
        End If
    End Sub

    ''' <summary>
    ''' 現在有効なユーザーのAppデータパスを返します。
    ''' </summary>
    ''' <param name="AppName"></param>
    ''' <param name="DirName"></param>
    ''' <returns>C:\Block\TeltavikDataService\Tatemono\Function</returns>
    ''' <remarks></remarks>
    Public Shared Function GetCurrentDirAppData(ByVal AppName As String, Optional ByVal DirName As String = "", Optional ByVal AddServerName As Boolean = False) As String
        ' Builds LocalApplicationData\TeltavikDataService, then an optional server folder, then
        ' AppName and DirName. It creates that folder if missing and returns the path with a
        ' trailing backslash.
        Dim appdata As String
        Dim DataService As String
        Dim SystemNo As String
        Dim ServerDir As String
        Dim fullpath As String

        ' 設定ファイルのパスの取得
        fullpath = ""
        '   アプリケーションのキーで基本のパスを取得
        ' AppNameからServerNameを取得する
        SystemNo = ""
        ' SystemNo matters only when AddServerName is True, where it is passed to
        ' GetServerName.ServerName; names not listed here, including an empty AppName, get 0 like
        ' CommonCircle.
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

        ' サーバー名追加
        ServerDir = ""
        ' AppDataの取得
        appdata = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
        ' TeltavikDataServiceの設定
        DataService = "\TeltavikDataService"
        '   パスを設定
        fullpath = String.Empty
        ' ディレクトリ文字列の初期化
        If AddServerName Then
            'Servername取得と追加
            ServerDir = "\" & GetServerName.ServerName(SystemNo)
            ' With AddServerName the server folder sits between TeltavikDataService and AppName,
            ' giving for example <LocalAppData>\TeltavikDataService\<server>\Tatemono\ for AppName
            ' Tatemono with no DirName.
            fullpath = appdata & DataService & ServerDir
        Else
            fullpath = appdata & DataService
        End If
        ' アプリケーションフォルダが存在するか
        If AppName <> "" Then
            ' An empty AppName leaves its segment out, so the path stops at TeltavikDataService or
            ' at the server folder.
            fullpath = fullpath & "\" & AppName
        End If

        ' フォルダが存在するか
        If DirName <> "" Then
            ' The result always ends with a backslash. For example, AppName "Tatemono" with
            ' DirName "Function" gives <LocalAppData>\TeltavikDataService\Tatemono\Function\.
            fullpath = fullpath & "\" & DirName & "\"
        Else
            fullpath = fullpath & "\"
        End If
        ' Every caller gets back a folder that exists, which is why the save entry points only
        ' need to create the AppFolder form themselves.
        If System.IO.Directory.Exists(fullpath) = False Then
            System.IO.Directory.CreateDirectory(fullpath)
        End If
        Return fullpath
    End Function
#End Region '項目の設定

End Class
