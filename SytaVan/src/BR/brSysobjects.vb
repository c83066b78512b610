' Wraps dbaSysobjects so that callers receive DataTables that no longer depend on the data-access
' object. Each public function opens a new dbaSysobjects in a Using block and passes its arguments
' straight to the method of the same name. It returns Nothing when that method returns Nothing,
' and otherwise returns a copy built before the access object is disposed. Only SelectListData
' rebuilds the schema to retype its first two columns; the others return an unchanged copy. No
' state is shared between calls, so the functions may be called in any order.
Imports SytaVan.DBA
Imports EvmeFen
Imports EvmeFen.Common
Imports MelleRa.DBA
Imports MelleRa.BR

Namespace BR
''' <summary>
''' brSysobjects
''' 
''' </summary>
''' <remarks></remarks>
Public Class brSysobjects
    Inherits BaseBusinessRule

#Region "   0) Load Configuration   "

    ''' <summary>
    ''' AppConfigファイルを読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub LoadConfigurator()
        ' app.configにコネクション情報が存在する場合、
        ' 読込処理は不要のため必要なし。
        Return
    End Sub

#End Region

    ''' <summary>
    ''' 一覧取得
    ''' </summary>
    ''' <param name="strKbn">出力項目1,写真管理2,お客様情報3</param>
    ''' <param name="strDBname">データベース名</param>
    ''' <param name="strSVname">サーバ名</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData(ByVal strKbn As String, Optional ByVal strDBname As String = "", _
                                   Optional ByVal strSVname As String = "") As DataTable
        ' The Using block disposes the access object on every exit path, including the early
        ' Return Nothing and any exception thrown by the query.
        Using dba As New dbaSysobjects
            Dim dt As DataTable = dba.SelectListData(strKbn, strDBname, strSVname)
            If IsNothing(dt) Then
                Return Nothing
            End If

            ' Clone copies only the schema, so column types can still be changed. DataType cannot
            ' be altered once a column holds data, which is why the retyping must come before the
            ' import loop. The source table must have at least two columns, or the index access
            ' below throws.
            Dim dtResult As DataTable = dt.Clone()
            
            'カラムをstring型にする
            dtResult.Columns(0).DataType = GetType(System.String)
            'カラムをInteger型にする
            dtResult.Columns(1).DataType = GetType(System.Int32)
            ' ImportRow converts each value into the retyped columns and keeps the row state. For
            ' example, a second-column value of the text 42 is stored as the integer 42. A value
            ' that cannot become an Int32 raises an exception that leaves this function.
            For Each dr As DataRow In dt.Rows
                dtResult.ImportRow(dr)
            Next

            Return dtResult
        End Using
    End Function

    ''' <summary>
    ''' 一覧取得
    ''' </summary>
    ''' <param name="strKbn">4</param>
    ''' <param name="strDBname">データベース名</param>
    ''' <param name="strSVname">サーバ名</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData2(ByVal strKbn As String, ByVal strTableName As String, Optional ByVal strDBname As String = "", _
                                   Optional ByVal strSVname As String = "") As DataTable
        Using dba As New dbaSysobjects
            Dim dt As DataTable = dba.SelectListData2(strKbn, strTableName, strDBname, strSVname)
            If IsNothing(dt) Then
                Return Nothing
            End If

            ' Copy takes schema and rows together, so the returned table keeps the source column
            ' types, and the caller can change it without touching the table the access object
            ' produced.
            Dim dtResult As DataTable = dt.Copy()

            Return dtResult
        End Using
    End Function

    ''' <summary>
    ''' 一覧取得
    ''' </summary>
    ''' <param name="strKbn">5</param>
    ''' <param name="strDBname">データベース名</param>
    ''' <param name="strSVname">サーバ名</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData3(ByVal strKbn As String, ByVal strTableName As String, Optional ByVal strDBname As String = "", _
                                   Optional ByVal strSVname As String = "") As DataTable
        Using dba As New dbaSysobjects
            Dim dt As DataTable = dba.SelectListData3(strKbn, strTableName, strDBname, strSVname)
            If IsNothing(dt) Then
                Return Nothing

            End If
            ' Same pass-through as SelectListData2, routed to the access object's SelectListData3
            ' query instead.
            Dim dtResult As DataTable = dt.Copy()
            Return dtResult
        End Using
    End Function

    ''' <summary>
    ''' 一覧取得
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData4() As DataTable
        Using dba As New dbaSysobjects
            ' Takes no arguments, so the result depends only on what the access object's
            ' SelectListData4 returns.
            Dim dt As DataTable = dba.SelectListData4()
            If IsNothing(dt) Then
                Return Nothing

            End If
            Dim dtResult As DataTable = dt.Copy()
            Return dtResult
        End Using
    End Function

    ''' <summary>
    ''' 一覧取得
    ''' </summary>
    ''' <param name="strKbn">5</param>
    ''' <param name="strDBname">データベース名</param>
    ''' <param name="strSVname">サーバ名</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData5(ByVal strKbn As String, ByVal strTableName As String, Optional ByVal strDBname As String = "", _
                                   Optional ByVal strSVname As String = "") As DataTable
        Using dba As New dbaSysobjects
            Dim dt As DataTable = dba.SelectListData5(strKbn, strTableName, strDBname, strSVname)
            If IsNothing(dt) Then
                Return Nothing

            End If
            Dim dtResult As DataTable = dt.Copy()
            Return dtResult
        End Using
    End Function

    ''' <summary>
    ''' 一覧取得
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData6() As DataTable
        Using dba As New dbaSysobjects
            Dim dt As DataTable = dba.SelectListData6()
            If IsNothing(dt) Then
                Return Nothing

            End If
            Dim dtResult As DataTable = dt.Copy()
            Return dtResult
        End Using
    End Function

    ''' <summary>
    ''' 一覧取得
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData7() As DataTable
        Using dba As New dbaSysobjects
            Dim dt As DataTable = dba.SelectListData7()
            If IsNothing(dt) Then
                Return Nothing

            End If
            Dim dtResult As DataTable = dt.Copy()
            Return dtResult
        End Using
    End Function


End Class
End Namespace
