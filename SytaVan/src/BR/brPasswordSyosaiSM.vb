' Business-rule wrapper that asks dbaPasswordSyosaiSM for a list and returns a row-by-row copy of
' the resulting DataTable, or Nothing when the data-access layer returns Nothing.
Option Strict Off
Option Explicit On

Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
    Public Class brPasswordSyosaiSM
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>
        ''' 初期処理
        ''' </summary>
        ''' <remarks>パッケージの情報を読み込むと同時に、設定情報をセットする</remarks>
        Protected Overrides Sub LoadConfigurator()

        End Sub

        ''' <summary>パスワード情報取得</summary>
        ''' <returns>処理結果</returns>
        Public Function SelectListData(Optional ByVal strKbn As String = "", Optional ByVal strCode As String = "") As DataTable

            Dim tblResult As DataTable

            Using dba As New dbaPasswordSyosaiSM

                ' The arguments are passed in reverse order, strCode first and then strKbn. An
                ' omitted argument arrives as an empty string.
                Dim SourceTable As DataTable = dba.SelectListData(strCode, strKbn)
                '戻り値無しの場合
                If IsNothing(SourceTable) = True Then
                    Return Nothing
                End If

                ' Clone takes the schema and ImportRow copies each row, so the caller's table is
                ' separate from the source table.
                Dim TargetTable As DataTable = SourceTable.Clone()
                For Each Row As DataRow In SourceTable.Rows
                    TargetTable.ImportRow(Row)
                Next

                tblResult = TargetTable

            End Using

            Return tblResult

        End Function

    End Class
End Namespace
