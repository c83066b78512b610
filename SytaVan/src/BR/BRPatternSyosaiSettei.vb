' Moves pattern detail settings between callers and dbaPatternSyosaiSettei. Read methods open a
' data-access object in a Using block. They either return its entity as is, or copy its DataTable
' into a fresh table; SelectListData2 retypes the columns before copying. Write methods share one
' shape: open a connection, begin a ReadCommitted transaction and pass each entity of the given
' ArrayList through the data-access object on that transaction. They then commit, or roll back,
' log and rethrow. The class keeps no fields of its own, so the methods can be called in any
' order.
Imports System.Data.SqlClient
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
''' <summary>
''' パターン詳細設定の業務処理
''' </summary>
''' <remarks>2015.03.05</remarks>
Public Class brPatternSyosaiSettei
    Inherits MelleRa.BR.BaseBusinessRule

    Protected Overrides Sub LoadConfigurator()

    End Sub

    ''' <summary>
    ''' パターン詳細設定のデータを削除
    ''' </summary>
    ''' <returns>戻り値 True:成功 　False:失敗</returns>
    ''' <remarks>2015.02.04</remarks>
    Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean


        ' Transaction Start
        Dim cn As IDbConnection = Nothing
        ' tr and cn start as Nothing so Catch and Finally can tell how far setup got; if
        ' GetConnection, Open or BeginTransaction throws, there is no transaction to roll back.
        Dim tr As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀")
            cn.Open()
            tr = cn.BeginTransaction(IsolationLevel.ReadCommitted)


            Using dac As New DBA.dbaPatternSyosaiSettei()

                ' Each element is cast to entityPatternSyosaiSettei; a Nothing list or an element
                ' of another type throws inside the Try, so every delete already made is rolled
                ' back. An empty list commits an empty transaction and still returns True.
                For Each a As Entity.entityPatternSyosaiSettei In DeleteArray
                    dac.Delete1(tr, a)
                Next


            End Using


            tr.Commit()

        Catch ex As Exception
            If Not IsNothing(tr) Then
                tr.Rollback()
            End If
            Logging.Error(ex)
            ' The bare Throw keeps the original stack trace; the caller sees the exception rather
            ' than False, since True is reached only after Commit.
            Throw
        Finally
            If Not (IsNothing(tr)) Then
                tr.Dispose()
            End If
            If Not (IsNothing(cn)) Then
                cn.Dispose()
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' パターン詳細設定のデータを取得する
    ''' </summary>
    ''' <returns>取得データテーブル</returns>
    ''' <remarks>2015.03.05</remarks>
    Public Function SelectListData() As DataTable

        Dim Result As DataTable

        Using dac As New DBA.dbaPatternSyosaiSettei

            Dim ResultTemp As DataTable = dac.SelectListData

            If IsNothing(ResultTemp) Then
                Return Nothing
            End If

            ' Clone copies the schema only; ImportRow then copies each row's values and row state,
            ' so the returned table holds its own rows apart from the one the data-access object
            ' returned.
            Result = ResultTemp.Clone()

            For Each row As DataRow In ResultTemp.Rows
                Result.ImportRow(row)
            Next

        End Using

        Return Result

    End Function

    ''' <summary>
    ''' パターン詳細設定のデータを取得する
    ''' </summary>
    ''' <param name="strPatternCode">パターンコード</param>
    ''' <returns>取得データテーブル</returns>
    ''' <remarks>2015.02.04</remarks>
    Public Function SelectListData2(ByVal strPatternCode As Integer) As DataTable

        Dim Result As DataTable

        Using dac As New DBA.dbaPatternSyosaiSettei
            Dim ResultTemp As DataTable = dac.SelectListData2(strPatternCode)

            If IsNothing(ResultTemp) Then
                Return Nothing
            End If

            Result = ResultTemp.Clone()

            ' DataType may only be changed while a column holds no data, so this runs on the empty
            ' clone before any ImportRow. Imported values are then converted, for example an
            ' integer 5 in column 2 is stored as Decimal 5, and the source table must have at
            ' least twelve columns or Columns(11) throws.
            Result.Columns(0).DataType = GetType(String)
            Result.Columns(1).DataType = GetType(String)
            Result.Columns(2).DataType = GetType(Decimal)
            Result.Columns(3).DataType = GetType(Decimal)
            Result.Columns(4).DataType = GetType(Decimal)
            Result.Columns(5).DataType = GetType(Decimal)
            Result.Columns(6).DataType = GetType(Decimal)
            Result.Columns(7).DataType = GetType(Decimal)
            Result.Columns(8).DataType = GetType(Decimal)
            Result.Columns(9).DataType = GetType(Decimal)
            Result.Columns(10).DataType = GetType(Decimal)
            Result.Columns(11).DataType = GetType(Decimal)

            For Each row As DataRow In ResultTemp.Rows
                Result.ImportRow(row)
            Next

        End Using

        Return Result
    End Function

    ''' <summary>
    ''' パターン詳細設定のデータを取得する
    ''' </summary>
    ''' <param name="strPatternCode">パターンコード</param>
    ''' <param name="strCyubunruiCD">中分類コード</param>
    ''' <returns>取得エンティティ</returns>
    ''' <remarks>2015.01.29</remarks>
    Public Function SelectDataEntity2(ByVal strPatternCode As Integer, ByVal strCyubunruiCD As String) As Entity.entityPatternSyosaiSettei
        Dim Result As Entity.entityPatternSyosaiSettei = Nothing

        Using dac As New DBA.dbaPatternSyosaiSettei
            ' The entity is returned as the data-access object gives it, Nothing included; no
            ' check is made here.
            Result = dac.SelectDataEntity2(strPatternCode, strCyubunruiCD)
        End Using

        Return Result
    End Function

    ''' <summary>
    ''' パターン詳細設定のデータを登録・更新する
    ''' </summary>
    ''' <returns>戻り値 True:成功 　False:失敗</returns>
    ''' <remarks>2015.02.03</remarks>
    Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        ' Transaction Start
        Dim cn As IDbConnection = Nothing
        Dim tr As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀")
            cn.Open()
            tr = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dac As New DBA.dbaPatternSyosaiSettei()
                ' All inserts run before any update in the same transaction, so an entity in
                ' updArray may target a row that regArray adds in this call; a failure in either
                ' loop rolls back both.
                For Each a As Entity.entityPatternSyosaiSettei In regArray
                    dac.Insert1(tr, a)
                Next
                For Each a As Entity.entityPatternSyosaiSettei In updArray
                    dac.Update1(tr, a)
                Next

            End Using


            tr.Commit()

        Catch ex As Exception
            If Not IsNothing(tr) Then
                tr.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not (IsNothing(tr)) Then
                tr.Dispose()
            End If
            If Not (IsNothing(cn)) Then
                cn.Dispose()
            End If
        End Try

        Return True
    End Function


    ''' <summary>
    ''' パターン詳細設定 Selectメソッド
    ''' </summary>
    ''' <returns>エンティティ</returns>
    ''' <remarks>2015.03.05</remarks>
    Public Function SelectUserEntity0() As Entity.entityPatternSyosaiSettei
        Dim Result As Entity.entityPatternSyosaiSettei = Nothing
        Using dac As New DBA.dbaPatternSyosaiSettei
            ' Takes no key; the entity, or Nothing, comes as is from SelectUserData0.
            Result = dac.SelectUserData0()
        End Using
        Return Result
    End Function

End Class
End Namespace
