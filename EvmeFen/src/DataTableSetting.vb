' Builds two-column string tables meant as combo box data sources. A caller first runs
' addDataColumns to create the value and text columns, then adds one row per entry with
' addDataRow, and may call SetPrimaryKey to key the table on one of those columns. The two
' constants are the only link between the column setup and the row filling, so both methods depend
' on them.
Imports System.Data

''' <summary>
''' コンボボックスのデータソースを設定する機能
''' </summary>
''' <remarks>
''' コンボボックスのデータソースを設定する機能
''' 項目として、Value、Textを用意し、バインドを前提
''' </remarks>
Public Class DataTableSetting
    ''' <summary>
    ''' addDataRow writes to these same names, so addDataColumns must run on the table first.
    ''' </summary>
    Public Const VALUE_FIELD_NAME As String = "value"
    Public Const TEXT_FIELD_NAME As String = "text"

    ''' <summary>
    ''' A private constructor stops instances from being created; every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' データテーブルカラムを設定する機能
    ''' </summary>
    ''' <param name="dt">データテーブル</param>
    Public Shared Sub addDataColumns(ByRef dt As DataTable)
        ' Because dt is ByRef, a Nothing table is replaced by a new one and handed back to the
        ' caller. Calling this twice on the same table adds the same column names again, and the
        ' DataTable rejects that.
        If IsNothing(dt) Then
            dt = New DataTable
        End If

        '各カラムを追加する
        dt.Columns.Add(VALUE_FIELD_NAME, GetType(String))
        dt.Columns.Add(TEXT_FIELD_NAME, GetType(String))

    End Sub
    ''' <summary>
    ''' データテーブルにデータ行を設定する機能
    ''' </summary>
    ''' <param name="dt">データテーブル</param>
    ''' <param name="Value">Valueとして設定する値</param>
    ''' <param name="Text">Textとして設定する値</param>
    Public Shared Sub addDataRow(ByRef dt As DataTable _
                                 , ByVal Value As String _
                                 , ByVal Text As String)
        ''行の取得
        Dim dr As DataRow = dt.NewRow()
        ' The row is filled by column name, so a table without the two columns fails here.
        dr(VALUE_FIELD_NAME) = Value
        dr(TEXT_FIELD_NAME) = Text

        dt.Rows.Add(dr)
    End Sub
    ''' <summary>
    ''' データテーブルに主キーを設定する機能
    ''' </summary>
    ''' <param name="dt">データテーブル</param>
    ''' <param name="ColumnName">主キーとして設定するカラム名</param>
    Public Shared Sub SetPrimaryKey(ByRef dt As DataTable _
                                    , ByVal ColumnName As String)
        ' The key is a single column. Once it is set, the DataTable rejects a later addDataRow
        ' that repeats a value already in that column.
        Dim constraint(0) As DataColumn
        constraint(0) = dt.Columns(ColumnName)
        dt.PrimaryKey = constraint
    End Sub
End Class
