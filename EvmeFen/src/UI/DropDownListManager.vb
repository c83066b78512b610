Namespace UI
Public Class DropDownListManager

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()
        'インスタンス化できないクラスなので開けられない
    End Sub

    ''' <summary>
    ''' Columns are set before DataSource so the binding uses them from the start.
    ''' </summary>
    Public Shared Sub SetDropDownListData(ByRef ddl As ComboBox, ByVal dt As DataTable, Optional ByVal TextField As String = DataTableSetting.TEXT_FIELD_NAME, Optional ByVal ValueField As String = DataTableSetting.VALUE_FIELD_NAME)
        With ddl
            .DisplayMember = TextField
            .ValueMember = ValueField
            .DataSource = dt
        End With
    End Sub

    Public Shared Sub SetSelectedDropDownListIndex(ByRef ddl As ComboBox, ByVal Value As String, _
                                                   Optional ByVal TextMaching As Boolean = False)
        ' FindStringExact gives -1 when no item matches, which clears the selection.
        If TextMaching Then

            'コンボボックス - TextMatching する場合
            'テキストマッチング
            ddl.SelectedIndex = ddl.FindStringExact(Value)

        Else

            Dim ret As String = String.Empty

            ' Each item is selected in turn, so SelectedIndexChanged can fire for every item
            ' tried; the first exact match wins.
            For pdl As Integer = 0 To ddl.Items.Count - 1
                ddl.SelectedIndex = pdl
                ret = ddl.SelectedValue.ToString

                If ret.Equals(Value) Then
                    Exit For
                End If
            Next

            ' Without a match the last tried item would stay selected, so the selection is cleared
            ' here. On a bound ComboBox Mono's first -1 selects item 0; the second clears it.
            If Not ret.Equals(Value) Then
                ddl.SelectedIndex = -1
                ddl.SelectedIndex = -1
            End If
        End If

    End Sub

    ''' <summary>
    ''' データテーブルを作成してしまい、ドロップダウンリストにデータソースとして設定する 
    ''' </summary>
    ''' <param name="ddl">ドロップダウンリストを設定する</param>
    ''' <remarks></remarks>
    Public Shared Sub CreateWeatherComboList(ByRef ddl As ComboBox)

        Dim dt As New DataTable
        '必要な列数を追加する
        DataTableSetting.addDataColumns(dt)

        '行を追加する
        DataTableSetting.addDataRow(dt, "1", "晴れ")
        DataTableSetting.addDataRow(dt, "2", "曇り")
        DataTableSetting.addDataRow(dt, "3", "雨")
        DataTableSetting.addDataRow(dt, "4", "雪")

        'ドロップダウンリストデータを設定する
        DropDownListManager.SetDropDownListData(ddl, dt, DataTableSetting.TEXT_FIELD_NAME, DataTableSetting.VALUE_FIELD_NAME)

    End Sub

End Class
End Namespace
