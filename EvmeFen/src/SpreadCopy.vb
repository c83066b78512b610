''' <summary>
''' Copies, cuts and pastes cell values between FarPoint Spread sheets through a status code and an
''' ArrayList that the caller keeps between calls: CopyMethod or CutMethod fill both, and
''' PasteMethod or PasteMethod2 read them back. The status code records the selection shape: 1 or 2
''' for one column over one or several rows, 4 or 5 for whole rows, 6 after a cut, and 0 or 3 when
''' there is nothing to paste. Paste behaviour is chosen by the control's Name. FpSpread1 and
''' FpSpread3 paste across the selection or down from the active row, while FpSpread2 and FpSpread4
''' paste only into the active row. Each pasted value is cut to a text cell type's MaxLength, and
''' then the overridable SpreadChange hooks run, so a subclass can react to the change;
''' SpreadChange1 and SpreadChange1B can also end a multi-row paste by returning False.
''' </summary>
Public Class SpreadCopy
    ''' <summary>
    ''' コピー
    ''' </summary>
    ''' <param name="Spr">スプレッド</param>
    ''' <param name="intCopy">Spread2、Spread4は値1、Spread1、Spread3は不使用</param>
    ''' <param name="aryCopyList">Spread1、Spread3は二次元配列、Spread2、Spread4は行目データの一次元配列</param>
    ''' <remarks></remarks>
    Public Shared Sub CopyMethod(ByVal Spr As FarPoint.Win.Spread.FpSpread, ByRef intCopy As Integer, ByRef aryCopyList As ArrayList)
        '───────────────────────────────────
        '　機　　能：スプレッドのコピー処理を行う
        '　関 数 名：CopyMethod(ByVal Spr As LMSpread.FpSpread, ByRef intCopy As Integer, ByRef aryCopyList As ArrayList)
        '　引　　数：Spr        ：コピーを行うスプレッド
        '　　　　　：intCopy    ：コピーを行った状態(コード)
        '　　　　　：aryCopyList：コピーデータ
        '　機能説明：ある範囲内をコピーして、コピーデータに格納する
        '　備　　考：
        '───────────────────────────────────
        intCopy = 0
        ' Both outputs are reset first. If the control has no name or nothing is selected, the
        ' caller gets status 0 and an empty list, and both paste methods treat that as nothing to
        ' paste.
        aryCopyList = New ArrayList
        Dim lngR, lngC As Integer
        Dim intInitial, INitial_C As Integer
        Dim ary As ArrayList

        lngR = 0 '選択範囲内
        lngC = 0 '選択範囲内
        intInitial = 0
        INitial_C = 0
        If Spr.Name = "" Then Exit Sub
        With Spr.ActiveSheet
            Dim ary_CellRange() As FarPoint.Win.Spread.Model.CellRange
            ' GetSelections returns every selected range. Only the first range supplies the start
            ' row and column, while the end row is the lowest bottom edge found in any range.
            ary_CellRange = .GetSelections
            If ary_CellRange.Length <> 0 Then
                'selection number of first
                INitial_C = ary_CellRange(0).Column
                intInitial = ary_CellRange(0).Row

                'selection number of last
                lngR = intInitial + ary_CellRange(0).RowCount - 1
                Dim ii As Integer
                ' Example: ranges covering rows 2 to 4 (Row 2, RowCount 3) and row 7 (RowCount 1)
                ' give a start of 2 and an end of 7, so rows 5 and 6 are copied as well. A later
                ' range that ends higher never lowers the end, and the start is never moved up to
                ' an earlier range.
                For ii = 0 To ary_CellRange.Length - 1
                    If lngR <= ary_CellRange(ii).Row + ary_CellRange(ii).RowCount - 1 Then
                        lngR = ary_CellRange(ii).Row + ary_CellRange(ii).RowCount - 1
                    End If
                Next
                'コピー状態の判定
                If INitial_C = -1 Or intInitial = -1 Then
                    ' Reached when the first range has a start index of -1, which Spread uses for
                    ' a range that spans all columns or all rows. A whole-column range (row -1
                    ' with a real column) yields 3 and copies nothing. Whole rows yield 4 for a
                    ' single row and 5 for several.
                    If INitial_C <> -1 Then
                        intCopy = 3
                    ElseIf intInitial = lngR Then
                        intCopy = 4
                    Else
                        intCopy = 5
                    End If
                ElseIf intInitial = lngR Then
                    ' A plain cell range gives 1 when its start row equals the computed end row
                    ' and 2 otherwise. In both cases only the first range's column is copied.
                    intCopy = 1
                Else
                    intCopy = 2
                End If
                Select Case intCopy
                    Case 1, 2
                        ' The upper bound of the For is evaluated once before the loop starts, so
                        ' reusing lngR as the counter still stops at the computed end row. One
                        ' value is added per row, giving a flat list of values.
                        For lngR = intInitial To lngR
                            aryCopyList.Add(.Cells(lngR, INitial_C).Value)
                        Next
                    Case 3
                        ' Status 3 leaves the list empty, and both paste methods exit on 3.
                        Exit Sub
                    Case 4, 5
                        For lngR = intInitial To lngR
                            ary = New ArrayList
                            ' Each row becomes its own ArrayList holding every column from 0 to
                            ' ColumnCount - 1, whatever columns were selected. The result is a
                            ' list of rows that the paste methods index by column number.
                            For lngC = 0 To .ColumnCount - 1
                                ary.Add(.Cells(lngR, lngC).Value)
                            Next
                            aryCopyList.Add(ary) 'ArrayListに追加
                        Next
                End Select
            End If
        End With
    End Sub

    ''' <summary>
    ''' カット
    ''' </summary>
    ''' <param name="Spr">スプレッド</param>
    ''' <param name="intCopy">Spread2、Spread4は値1、Spread1、Spread3は不使用</param>
    ''' <param name="aryCopyList">Spread1、Spread3は二次元配列、Spread2、Spread4は行目データの一次元配列</param>
    ''' <remarks></remarks>
    Public Shared Sub CutMethod(ByVal Spr As FarPoint.Win.Spread.FpSpread, ByRef intCopy As Integer, ByRef aryCopyList As ArrayList)
        '───────────────────────────────────
        '　機　　能：スプレッドのカット処理を行う
        '　関 数 名：CutMethod(ByVal Spr As LMSpread.FpSpread, ByRef intCopy As Integer, ByRef aryCopyList As ArrayList)
        '　引　　数：Spr        ：カットを行うスプレッド
        '　　　　　：intCopy    ：コピーを行った状態(コード)
        '　　　　　：aryCopyList：コピーデータ
        '　機能説明：ある範囲内をコピーして、コピーデータに格納する
        '　備　　考：
        '───────────────────────────────────
        intCopy = 0
        ' The reset and range scan below match CopyMethod, but the selection shape is not
        ' classified here.
        aryCopyList = New ArrayList
        Dim lngR, lngC As Integer
        Dim intInitial, INitial_C As Integer
        Dim ary As ArrayList

        lngR = 0 '選択範囲内
        lngC = 0 '選択範囲内
        intInitial = 0
        INitial_C = 0
        If Spr.Name = "" Then Exit Sub
        With Spr.ActiveSheet
            Dim ary_CellRange() As FarPoint.Win.Spread.Model.CellRange
            ary_CellRange = .GetSelections
            If ary_CellRange.Length <> 0 Then
                'selection number of first
                INitial_C = ary_CellRange(0).Column
                intInitial = ary_CellRange(0).Row

                'selection number of last
                lngR = intInitial + ary_CellRange(0).RowCount - 1
                Dim ii As Integer
                For ii = 0 To ary_CellRange.Length - 1
                    If lngR <= ary_CellRange(ii).Row + ary_CellRange(ii).RowCount - 1 Then
                        lngR = ary_CellRange(ii).Row + ary_CellRange(ii).RowCount - 1
                    End If
                Next
                ' The sheet's last row is left out of the span. Example: with RowCount 10, a
                ' selection of rows 7 to 9 gives an end of 9, which is lowered to 8, so rows 7 and
                ' 8 are read. Selecting only row 9 gives start 9 and end 8, so the list stays
                ' empty.
                If lngR = .RowCount - 1 Then
                    lngR = lngR - 1
                End If
                '警告メッセージの発行有無
                intCopy = 6
                For lngR = intInitial To lngR
                    ary = New ArrayList
                    For lngC = 0 To .ColumnCount - 1
                        ' Rows are read whole, in the same shape as CopyMethod's statuses 4 and 5.
                        ary.Add(.Cells(lngR, lngC).Value)
                    Next
                    aryCopyList.Add(ary) 'ArrayListに追加
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' ペースト
    ''' </summary>
    ''' <param name="Spr">スプレッド</param>
    ''' <param name="intCopy">Spread2、Spread4は値1、Spread1、Spread3は不使用</param>
    ''' <param name="aryCopyList">Spread1、Spread3は二次元配列、Spread2、Spread4は行目データの一次元配列</param>
    ''' <param name="intHeight">自動拡張する際の高さ（Spread2、Spread4のみ）</param>
    ''' <remarks></remarks>
    Public Sub PasteMethod(ByRef Spr As FarPoint.Win.Spread.FpSpread, ByRef intCopy As Integer, ByRef aryCopyList As ArrayList, ByVal intHeight As Integer, ByVal bolMnt As Boolean, Optional Skip As Boolean = False)
        '───────────────────────────────────
        '　機　　能：スプレッドへペースト処理を行う
        '　関 数 名：PasteMethod(ByRef Spr As LMSpread.FpSpread, ByRef intCopy As Integer, ByRef aryCopyList As ArrayList, ByVal intHeight As Integer, Optional Skip As Boolean = False)
        '　引　　数：Spr        ：ペーストを行うスプレッド
        '　　　　　：intCopy    ：コピーした状態
        '　　　　　：aryCopyList：コピーデータ
        '　　　　　：intHeight  ：ペーストで行が追加される場合の高さ
        '　機能説明：ペーストを行う
        '　備　　考：SpreadChangeが必要なスプレッドの場合は行え
        '───────────────────────────────────
        If Spr.Name = "" Then Exit Sub

        Dim lngR, lngC As Integer
        Dim intInitial, INitial_C As Integer

        lngR = 0 '選択範囲内
        lngC = 0 '選択範囲内
        intInitial = 0
        INitial_C = 0
        ' The empty Catch swallows every exception, so a failure ends the paste without notice and
        ' any cells written before it keep their new values.
        Try
            With Spr.ActiveSheet
                'スプレッドの切り分け
                Select Case Spr.Name
                    ' FpSpread1 and FpSpread3 need a current selection, even for the statuses that
                    ' paste from the active row. With no selection, nothing is written.
                    Case "FpSpread1", "FpSpread3"
                        Dim ary_CellRange() As FarPoint.Win.Spread.Model.CellRange
                        ary_CellRange = .GetSelections
                        If ary_CellRange.Length <> 0 Then
                            'selection number of first
                            INitial_C = ary_CellRange(0).Column
                            intInitial = ary_CellRange(0).Row

                            'selection number of last
                            lngR = intInitial + ary_CellRange(0).RowCount - 1
                            ' The target span is computed the same way as in CopyMethod: from the
                            ' first range's top row to the lowest bottom row of all ranges.
                            Dim ii As Integer
                            For ii = 0 To ary_CellRange.Length - 1
                                If lngR <= ary_CellRange(ii).Row + ary_CellRange(ii).RowCount - 1 Then
                                    lngR = ary_CellRange(ii).Row + ary_CellRange(ii).RowCount - 1
                                End If
                            Next
                            ' intCopy is only read here, even though it is passed ByRef.
                            Select Case intCopy '値の有無判定
                                Case 0 'コピー状態※-----ペースト行………空白ならばコピーしない
                                    Exit Sub
                                ' Status 1 writes the single copied value into every row of the
                                ' target span, in the active column rather than the column it was
                                ' copied from. Example: copying one cell and then selecting rows 3
                                ' to 6 writes that value to rows 3, 4, 5 and 6.
                                Case 1 'コピー状態※-----ペースト行………空白ならばコピーしない
                                    '選択範囲内にアクティブセルがある場合
                                    For lngR = intInitial To lngR
                                        '2012/09/13 連動しているカラムはペーストできないように改修
                                        If .Columns(.ActiveColumnIndex).Locked = True Or _
                                            .Cells(lngR, .ActiveColumnIndex).Locked = True Then
                                            ' Locked columns and cells are skipped, and the hook
                                            ' is not called for them.
                                            Continue For
                                        End If
                                        .Cells(lngR, .ActiveColumnIndex).Value = GetPasteValue(Spr, aryCopyList.Item(0), .ActiveColumnIndex) '選択されているセルにコピーデータを貼り付け
                                        ' A False result from the hook stops the remaining rows,
                                        ' while rows already written stay changed.
                                        If SpreadChange1(Spr, lngR, intHeight, bolMnt) = False Then '連動チェック（変更するとtrue）
                                            Exit Sub
                                        End If
                                    Next
                                Case 2 'コピー状態※-----ペースト行………行が縦の場合
                                    ' Status 2 writes the copied column downward from the active
                                    ' row, one value per row, and ignores the selection span.
                                    ' Example: with active row 8, RowCount 10 and five copied
                                    ' values, values 0 and 1 go to rows 8 and 9, and the loop then
                                    ' stops at the end of the sheet.
                                    For lngR = 0 To aryCopyList.Count - 1
                                        If .ActiveRowIndex + lngR > .RowCount - 1 Then
                                            Exit For
                                        End If
                                        '2012/09/13 連動しているカラムはペーストできないように改修
                                        If .Columns(.ActiveColumnIndex).Locked = True Or _
                                            .Cells(.ActiveRowIndex + lngR, .ActiveColumnIndex).Locked = True Then
                                            ' A locked target still uses up its copied value, so
                                            ' the next value goes to the next row instead of
                                            ' shifting up.
                                            Continue For
                                        End If
                                        ' GetPasteValue reads the column's cell type, not the
                                        ' cell's, to decide whether to trim to MaxLength.
                                        .Cells(.ActiveRowIndex + lngR, .ActiveColumnIndex).Value = GetPasteValue(Spr, aryCopyList.Item(lngR), .ActiveColumnIndex)
                                        If SpreadChange1(Spr, .ActiveRowIndex + lngR, intHeight, bolMnt) = False Then '連動チェック（変更するとtrue）
                                            Exit Sub
                                        End If
                                    Next
                                Case 3
                                    Exit Sub
                                Case 4, 5 'コピー状態※-----ペースト行………行が横の場合
                                    'コピー状態※-----ペースト行………行が縦横の場合
                                    Dim aryWork As ArrayList
                                    ' Statuses 4 and 5 write each copied row to consecutive rows,
                                    ' starting at the active row; lngR is the offset from that
                                    ' row.
                                    lngR = 0
                                    For Each aryWork In aryCopyList
                                        For lngC = 0 To .ColumnCount - 1
                                            ' A column is written only when both the column and
                                            ' the target cell are unlocked. Values are taken by
                                            ' target column index, so copied column n goes to
                                            ' column n. When Skip is True, column 0 is left
                                            ' untouched as well.
                                            If .Columns(lngC).Locked = False Then
                                                If .Cells(.ActiveRowIndex + lngR, lngC).Locked = True Then Continue For
                                                '20130910のコメント:【6006】(3)の対策
                                                If Skip = True And lngC = 0 Then Continue For
                                                .Cells(.ActiveRowIndex + lngR, lngC).Value = GetPasteValue(Spr, aryWork(lngC), lngC)
                                            End If
                                        Next
                                        ' The hook runs once per pasted row, after all of that
                                        ' row's columns are written, and a False result ends the
                                        ' paste.
                                        If SpreadChange1(Spr, .ActiveRowIndex + lngR, intHeight, bolMnt) = False Then '連動チェック（変更するとtrue）
                                            Exit Sub
                                        End If
                                        lngR = lngR + 1
                                    Next
                                Case Else
                            End Select
                        End If
                    ' FpSpread2 and FpSpread4 paste only into the active row and need no
                    ' selection. A cell is written only when it is unlocked and its BackColor is
                    ' not Gainsboro.
                    Case "FpSpread2", "FpSpread4"
                        Select Case intCopy '値の有無判定
                            Case 0 'コピー状態-----ペースト行………空白ならばコピーしない
                                Exit Sub
                            Case 1 'コピー状態※-----ペースト行………縦幅の場合
                                ' Statuses 1 and 2 behave the same here: only the first copied
                                ' value goes into the active cell.
                                If .Cells(.ActiveRowIndex, .ActiveColumnIndex).Locked = False And .Cells(.ActiveRowIndex, .ActiveColumnIndex).BackColor <> Color.Gainsboro Then
                                    .Cells(.ActiveRowIndex, .ActiveColumnIndex).Value = GetPasteValue2(Spr, aryCopyList.Item(0), .ActiveRowIndex, .ActiveColumnIndex)
                                End If
                                ' The hook runs even when the cell was skipped, and its result is
                                ' ignored.
                                SpreadChange2(Spr, .ActiveRowIndex) '連動チェック（変更するとtrue）
                            Case 2 'コピー状態-----ペースト行………横幅の場合
                                If .Cells(.ActiveRowIndex, .ActiveColumnIndex).Locked = False And .Cells(.ActiveRowIndex, .ActiveColumnIndex).BackColor <> Color.Gainsboro Then
                                    .Cells(.ActiveRowIndex, .ActiveColumnIndex).Value = GetPasteValue2(Spr, aryCopyList.Item(0), .ActiveRowIndex, .ActiveColumnIndex)
                                End If
                                SpreadChange2(Spr, .ActiveRowIndex) '連動チェック（変更するとtrue）
                            Case 3
                                Exit Sub
                            Case 4, 5 'コピー状態-----ペースト行………横幅の場合
                                'コピー状態-----ペースト行………縦幅の場合
                                Dim ary_Value As ArrayList
                                ' Only the first copied row is used, and any further rows are
                                ' dropped. Its value for column n goes to column n of the active
                                ' row.
                                ary_Value = aryCopyList.Item(0)
                                For lngC = 0 To .ColumnCount - 1
                                    If .Cells(.ActiveRowIndex, lngC).Locked = False And .Cells(.ActiveRowIndex, lngC).BackColor <> Color.Gainsboro Then
                                        .Cells(.ActiveRowIndex, lngC).Value = GetPasteValue2(Spr, ary_Value.Item(lngC), .ActiveRowIndex, lngC)
                                    End If
                                Next
                                SpreadChange2(Spr, .ActiveRowIndex) '連動チェック（変更するとtrue）
                        End Select
                    ' Any other control name pastes nothing.
                    Case Else
                End Select
            End With
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' ペースト
    ''' </summary>
    ''' <param name="Spr">スプレッド</param>
    ''' <param name="intCopy">Spread2、Spread4は値1、Spread1、Spread3は不使用</param>
    ''' <param name="aryCopyList">Spread1、Spread3は二次元配列、Spread2、Spread4は行目データの一次元配列</param>
    ''' <param name="intHeight">自動拡張する際の高さ（Spread2、Spread4のみ）</param>
    ''' <param name="decFontSize">外税・内税で以下の差異がある場合にフォントサイズを設定する</param>
    ''' <remarks></remarks>
    Public Sub PasteMethod2(ByRef Spr As FarPoint.Win.Spread.FpSpread, ByRef intCopy As Integer, ByRef aryCopyList As ArrayList, ByVal intHeight As Integer, ByVal decFontSize As Decimal, ByVal bolMnt As Boolean, Optional Skip As Boolean = False)
        '───────────────────────────────────
        '　機　　能：スプレッドへペースト処理を行う
        '　関 数 名：PasteMethod2(ByRef Spr As LMSpread.FpSpread, ByRef intCopy As Integer, ByRef aryCopyList As ArrayList, ByVal intHeight As Integer, ByVal decFontSize As Decimal, ByVal bolMnt As Boolean, Optional Skip As Boolean = False)
        '　引　　数：Spr        ：ペーストを行うスプレッド
        '　　　　　：intCopy    ：コピーした状態
        '　　　　　：aryCopyList：コピーデータ
        '　　　　　：intHeight  ：ペーストで行が追加される場合の高さ
        '　機能説明：ペーストを行う
        '　備　　考：SpreadChangeが必要なスプレッドの場合は行え
        '───────────────────────────────────
        If Spr.Name = "" Then Exit Sub

        Dim lngR, lngC As Integer
        Dim intInitial, INitial_C As Integer

        lngR = 0 '選択範囲内
        lngC = 0 '選択範囲内
        intInitial = 0
        INitial_C = 0
        ' This follows PasteMethod branch for branch, with two differences. Every value is trimmed
        ' by GetPasteValue2, which reads the target cell's CellType. FpSpread1 and FpSpread3 call
        ' SpreadChange1B, which also receives decFontSize.
        Try
            With Spr.ActiveSheet
                'スプレッドの切り分け
                Select Case Spr.Name
                    Case "FpSpread1", "FpSpread3"
                        Dim ary_CellRange() As FarPoint.Win.Spread.Model.CellRange
                        ary_CellRange = .GetSelections
                        If ary_CellRange.Length <> 0 Then
                            'selection number of first
                            INitial_C = ary_CellRange(0).Column
                            intInitial = ary_CellRange(0).Row

                            'selection number of last
                            lngR = intInitial + ary_CellRange(0).RowCount - 1
                            Dim ii As Integer
                            For ii = 0 To ary_CellRange.Length - 1
                                If lngR <= ary_CellRange(ii).Row + ary_CellRange(ii).RowCount - 1 Then
                                    lngR = ary_CellRange(ii).Row + ary_CellRange(ii).RowCount - 1
                                End If
                            Next
                            Select Case intCopy '値の有無判定
                                Case 0 'コピー状態※-----ペースト行………空白ならばコピーしない
                                    Exit Sub
                                Case 1 'コピー状態※-----ペースト行………空白ならばコピーしない
                                    '選択範囲内にアクティブセルがある場合
                                    For lngR = intInitial To lngR
                                        '2012/09/13 連動しているカラムはペーストできないように改修
                                        If .Columns(.ActiveColumnIndex).Locked = True Or _
                                            .Cells(lngR, .ActiveColumnIndex).Locked = True Then
                                            Continue For
                                        End If
                                        ' Unlike PasteMethod, the trim limit is read from the
                                        ' CellType of the target cell rather than its column.
                                        .Cells(lngR, .ActiveColumnIndex).Value = GetPasteValue2(Spr, aryCopyList.Item(0), lngR, .ActiveColumnIndex) '選択されているセルにコピーデータを貼り付け
                                        ' SpreadChange1B receives the row, the height, decFontSize
                                        ' and bolMnt, and a False result stops the paste.
                                        If SpreadChange1B(Spr, lngR, intHeight, decFontSize, bolMnt) = False Then '連動チェック（変更するとtrue）
                                            Exit Sub
                                        End If
                                    Next
                                Case 2 'コピー状態※-----ペースト行………行が縦の場合
                                    ' As in PasteMethod, locked rows still consume a copied value,
                                    ' and the loop stops at the last row of the sheet.
                                    For lngR = 0 To aryCopyList.Count - 1
                                        If .ActiveRowIndex + lngR > .RowCount - 1 Then
                                            Exit For
                                        End If
                                        '2012/09/13 連動しているカラムはペーストできないように改修
                                        If .Columns(.ActiveColumnIndex).Locked = True Or _
                                            .Cells(.ActiveRowIndex + lngR, .ActiveColumnIndex).Locked = True Then
                                            Continue For
                                        End If
                                        .Cells(.ActiveRowIndex + lngR, .ActiveColumnIndex).Value = GetPasteValue2(Spr, aryCopyList.Item(lngR), .ActiveRowIndex + lngR, .ActiveColumnIndex)
                                        If SpreadChange1B(Spr, .ActiveRowIndex + lngR, intHeight, decFontSize, bolMnt) = False Then '連動チェック（変更するとtrue）
                                            Exit Sub
                                        End If
                                    Next
                                Case 3
                                    Exit Sub
                                Case 4, 5 'コピー状態※-----ペースト行………行が横の場合
                                    'コピー状態※-----ペースト行………行が縦横の場合
                                    Dim aryWork As ArrayList
                                    lngR = 0
                                    For Each aryWork In aryCopyList
                                        For lngC = 0 To .ColumnCount - 1
                                            If .Columns(lngC).Locked = False Then
                                                If .Cells(.ActiveRowIndex + lngR, lngC).Locked = True Then Continue For
                                                '20130910のコメント:【6006】(3)の対策
                                                If Skip = True And lngC = 0 Then Continue For
                                                ' Skip protects column 0 here as well, and each
                                                ' value is trimmed against the CellType of its own
                                                ' target cell.
                                                .Cells(.ActiveRowIndex + lngR, lngC).Value = GetPasteValue2(Spr, aryWork(lngC), .ActiveRowIndex + lngR, lngC)
                                            End If
                                        Next
                                        If SpreadChange1B(Spr, .ActiveRowIndex + lngR, intHeight, decFontSize, bolMnt) = False Then '連動チェック（変更するとtrue）
                                            Exit Sub
                                        End If
                                        lngR = lngR + 1
                                    Next
                                Case Else
                            End Select
                        End If
                    Case "FpSpread2", "FpSpread4"
                        Select Case intCopy '値の有無判定
                            Case 0 'コピー状態-----ペースト行………空白ならばコピーしない
                                Exit Sub
                            Case 1 'コピー状態※-----ペースト行………縦幅の場合
                                If .Cells(.ActiveRowIndex, .ActiveColumnIndex).Locked = False And .Cells(.ActiveRowIndex, .ActiveColumnIndex).BackColor <> Color.Gainsboro Then
                                    .Cells(.ActiveRowIndex, .ActiveColumnIndex).Value = GetPasteValue2(Spr, aryCopyList.Item(0), .ActiveRowIndex, .ActiveColumnIndex)
                                End If
                                SpreadChange2(Spr, .ActiveRowIndex) '連動チェック（変更するとtrue）
                            Case 2 'コピー状態-----ペースト行………横幅の場合
                                If .Cells(.ActiveRowIndex, .ActiveColumnIndex).Locked = False And .Cells(.ActiveRowIndex, .ActiveColumnIndex).BackColor <> Color.Gainsboro Then
                                    .Cells(.ActiveRowIndex, .ActiveColumnIndex).Value = GetPasteValue2(Spr, aryCopyList.Item(0), .ActiveRowIndex, .ActiveColumnIndex)
                                End If
                                SpreadChange2(Spr, .ActiveRowIndex) '連動チェック（変更するとtrue）
                            Case 3
                                Exit Sub
                            Case 4, 5 'コピー状態-----ペースト行………横幅の場合
                                'コピー状態-----ペースト行………縦幅の場合
                                Dim ary_Value As ArrayList
                                ' Only the first copied row is pasted into the active row, column
                                ' for column.
                                ary_Value = aryCopyList.Item(0)
                                For lngC = 0 To .ColumnCount - 1
                                    If .Cells(.ActiveRowIndex, lngC).Locked = False And .Cells(.ActiveRowIndex, lngC).BackColor <> Color.Gainsboro Then
                                        .Cells(.ActiveRowIndex, lngC).Value = GetPasteValue2(Spr, ary_Value.Item(lngC), .ActiveRowIndex, lngC)
                                    End If
                                Next
                                SpreadChange2(Spr, .ActiveRowIndex) '連動チェック（変更するとtrue）
                        End Select
                    Case Else
                End Select
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' ペースト時の加工
    ''' </summary>
    ''' <param name="Spr">スプレッド</param>
    ''' <param name="SetValue">指定行（列）のコピー情報</param>
    ''' <param name="intCol">列インデックス</param>
    ''' <returns>varibale</returns>
    ''' <remarks></remarks>
    Private Function GetPasteValue(ByVal Spr As FarPoint.Win.Spread.FpSpread, ByVal SetValue As Object, ByVal intCol As Integer) As String
        '－－－－－－－－－－－－－－－－－－－－
        '　機　　能：スプレッドへペースト時の処理を加工処理する
        '　関 数 名：GetPasteValue(ByVal Spr As LMSpread.FpSpread, ByVal SetValue As Object, ByVal intCol As Integer) As String
        '　引　　数：Spr：コピーを行うスプレッド
        '　引　　数：SetValue：指定行（列）のコピー情報
        '　　　　　：intCol：列インデックス
        '　機能説明：java側で桁数チェックがある場合、それに応じた処理を行う(利用対象:SR630,SR720)
        '　　　　　：上記以外ならば、入力されたデータをそのまま返却
        '　備　　考：
        '－－－－－－－－－－－－－－－－－－－－
        Dim txt As FarPoint.Win.Spread.CellType.TextCellType
        With Spr.ActiveSheet
            ' The column's CellType decides the result. A text cell type cuts the value to its
            ' MaxLength characters. Any other type, or no type at all, returns the value as given,
            ' converted to String by the return type.
            If IsNothing(.Columns(intCol).CellType) = False Then
                'セルによって処理を行う
                Select Case .Columns(intCol).CellType.ToString
                    ' The match is on the text that CellType.ToString returns, so any type whose
                    ' ToString gives a different text falls to Case Else.
                    Case "TextCellType"
                        txt = New FarPoint.Win.Spread.CellType.TextCellType
                        txt = .Columns(intCol).CellType
                        ' Mid counts from 1. Example: MaxLength 5 turns a pasted ABCDEFG into
                        ' ABCDE, and a shorter value is returned whole.
                        Return Mid(SetValue, 1, txt.MaxLength)
                    Case Else
                        Return SetValue
                End Select
            Else
                Return SetValue
            End If
        End With
    End Function

    ''' <summary>
    ''' ペースト時の加工
    ''' </summary>
    ''' <param name="Spr">スプレッド</param>
    ''' <param name="SetValue">コピー情報</param>
    ''' <param name="intRow">行インデックス</param>
    ''' <param name="intCol">列インデックス</param>
    ''' <returns>varibale</returns>
    ''' <remarks></remarks>
    Private Function GetPasteValue2(ByVal Spr As FarPoint.Win.Spread.FpSpread, ByVal SetValue As Object, ByVal intRow As Integer, ByVal intCol As Integer) As String
        '－－－－－－－－－－－－－－－－－－－－
        '　機　　能：スプレッドへペースト時の処理を加工処理する
        '　関 数 名：GetPasteValue2(ByVal Spr As LMSpread.FpSpread, ByVal SetValue As Object, ByVal intRow As Integer, ByVal intCol As Integer) As String
        '　引　　数：Spr：コピーを行うスプレッド
        '　引　　数：SetValue：指定行（列）のコピー情報
        '　　　　　：intRow：行インデックス
        '　　　　　：intCol：列インデックス
        '　機能説明：java側で桁数チェックがある場合、それに応じた処理を行う(利用対象:SR630,SR720)
        '　　　　　：上記以外ならば、入力されたデータをそのまま返却
        '　備　　考：
        '－－－－－－－－－－－－－－－－－－－－
        Dim txt As FarPoint.Win.Spread.CellType.TextCellType
        With Spr.ActiveSheet
            ' The trimming matches GetPasteValue but uses the CellType of the cell at intRow and
            ' intCol. When that CellType is Nothing, the value passes through unchanged.
            If IsNothing(.Cells(intRow, intCol).CellType) = False Then
                'セルによって処理を行う
                Select Case .Cells(intRow, intCol).CellType.ToString
                    Case "TextCellType"
                        txt = New FarPoint.Win.Spread.CellType.TextCellType
                        txt = .Cells(intRow, intCol).CellType
                        Return Mid(SetValue, 1, txt.MaxLength)
                    Case Else
                        Return SetValue
                End Select
            Else
                Return SetValue
            End If
        End With
    End Function

    ''' <summary>
    ''' Overridable hook that PasteMethod calls after each FpSpread1 or FpSpread3 row is written;
    ''' returning False stops the paste. The base version always returns True.
    ''' </summary>
    Public Overridable Function SpreadChange1(ByRef Spr As FarPoint.Win.Spread.FpSpread, ByVal intRow As Integer, ByVal intHeight As Integer, ByVal bolMnt As Boolean) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Called after an FpSpread2 or FpSpread4 paste by both paste methods, which ignore its result.
    ''' </summary>
    Public Overridable Function SpreadChange2(ByRef Spr As FarPoint.Win.Spread.FpSpread, ByVal intRow As Integer) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Overridable row hook taking a row and a height. The base version does nothing and returns
    ''' True.
    ''' </summary>
    Public Overridable Function SpreadNewRow(ByRef spr As FarPoint.Win.Spread.FpSpread, ByVal intRow As Integer, ByVal intHeight As Integer) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' PasteMethod2's per-row hook for FpSpread1 and FpSpread3, with decFontSize added. False stops
    ''' the paste, and the base version always returns True.
    ''' </summary>
    Public Overridable Function SpreadChange1B(ByRef Spr As FarPoint.Win.Spread.FpSpread, ByVal intRow As Integer, ByVal intHeight As Integer, ByVal decFontSize As Decimal, ByVal bolMnt As Boolean) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Counterpart of SpreadNewRow that also takes decFontSize. The base version returns True.
    ''' </summary>
    Public Overridable Function SpreadNewRowB(ByRef spr As FarPoint.Win.Spread.FpSpread, ByVal intRow As Integer, ByVal intHeight As Integer, ByVal decFontSize As Decimal) As Boolean
        Return True
    End Function
End Class
