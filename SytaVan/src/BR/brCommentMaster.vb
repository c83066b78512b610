' Business-rule layer over dbaCommentMaster. List queries return a detached copy of the
' data-access object's table, and SelectListData2 also retypes the copy's first eight columns.
' Delete, Delete2 and insert-plus-update batches of entityMast each run inside one ReadCommitted
' SQL Server transaction opened per call. An exception anywhere in a batch rolls back every row in
' it, is logged and is rethrown. No state is held between calls; each method creates and disposes
' its own data-access object and connection.
Imports SytaVan.DBA
Imports EvmeFen
Imports EvmeFen.Logging
Imports System.Drawing
Imports MelleRa.BR
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen.Common

Namespace BR

    ''' <summary>
    ''' マスター　登録処理クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class brCommentMaster
        Inherits BaseBusinessRule

#Region "コンストラクタ"

#End Region

#Region "フィールド定数"

#End Region

#Region "フィールド変数"

#End Region

#Region "プロパティ"

#End Region

#Region "インターフェース実装"

#End Region

#Region "公開関数"

        ''' <summary>
        ''' コンフィグから、初期設定値を読み込み。
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub LoadConfigurator()

        End Sub
#End Region

#Region "検索"

    '''<summary>
    '''一覧表示用データセットの取得処理
    '''</summary>
    '''<return>一覧表示用データセット</return>
    '''<remarks>一覧表示用データセットの取得処理</remarks>
    Public Function SelectListData() As DataTable

        Dim dba As New dbaCommentMaster()
        Dim dt As DataTable
        Dim Newdt As DataTable
        Try
            ' A Nothing result is returned as Nothing after the Finally has disposed dba.
            ' Otherwise Clone and ImportRow build a copy independent of the data-access object's
            ' table.
            dt = dba.SelectListData()
            If IsNothing(dt) Then
                Return Nothing
            End If
            Newdt = dt.Clone()
            For Each dr As DataRow In dt.Rows
                Newdt.ImportRow(dr)
            Next
        Finally
            dba.Dispose()
        End Try

        Return Newdt

	End Function

	'''<summary>
	'''一覧表示用データセットの取得処理
	'''</summary>
	'''<return>一覧表示用データセット</return>
	'''<remarks>一覧表示用データセットの取得処理</remarks>
	Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiSt As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

		Dim dba As New dbaCommentMaster()
		Dim dt As DataTable
		Dim Newdt As DataTable
		Try
			' All eight filters are forwarded unchanged, with no checking at this layer.
			dt = dba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
			If IsNothing(dt) Then
				Return Nothing
			End If
			Newdt = dt.Clone()
			' Column types must be set on the empty clone, because a DataColumn's DataType cannot
			' be changed once the table holds rows. The query result needs at least eight columns,
			' or Columns(7) throws. Column 3 becomes Integer and the rest String, so the returned
			' table exposes these types to the caller.
			Newdt.Columns(0).DataType = GetType(String)
			Newdt.Columns(1).DataType = GetType(String)
			Newdt.Columns(2).DataType = GetType(String)
			Newdt.Columns(3).DataType = GetType(Integer)
			Newdt.Columns(4).DataType = GetType(String)
			Newdt.Columns(5).DataType = GetType(String)
			Newdt.Columns(6).DataType = GetType(String)
			Newdt.Columns(7).DataType = GetType(String)
			For Each dr As DataRow In dt.Rows
				Newdt.ImportRow(dr)
			Next
		Finally
			dba.Dispose()
		End Try

		Return Newdt

	End Function
#End Region

#Region "削除"
    '''<summary>
    '''マスターの初期処理
    '''</summary>
    '''<param name="delArray">登録配列</param>
    '''<returns>true 成功/false 失敗</returns>
    '''<remarks></remarks>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

        Dim dbConnection As System.Data.IDbConnection = Nothing
        Dim dbTransaction As System.Data.IDbTransaction = Nothing
        Try
            'DBコネクションを取得
            dbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            dbConnection.Open()
            dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)


            Using dba As New dbaCommentMaster()
                ' Each element is cast to entityMast inside the Try. A wrong type or a Nothing
                ' list throws there and rolls back any deletes already issued; an empty list
                ' commits nothing and returns True.
                For Each entData As entityMast In delArray
                    dba.Delete(dbTransaction, entData)
                Next
            End Using

            dbTransaction.Commit()
        Catch ex As Exception
            ' The transaction is Nothing when GetConnection, Open or BeginTransaction failed, in
            ' which case there is nothing to roll back.
            If Not IsNothing(dbTransaction) Then
                dbTransaction.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(dbTransaction) Then
                dbTransaction.Dispose()
            End If
            If Not IsNothing(dbConnection) Then
                dbConnection.Dispose()
            End If
        End Try
        ' This line is reached only after Commit, so True is the only value returned; failure is
        ' signalled by the rethrown exception.
        Return True

	End Function

	Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

		Dim dbConnection As System.Data.IDbConnection = Nothing
		Dim dbTransaction As System.Data.IDbTransaction = Nothing
		Try
            'DBコネクションを取得
            dbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
			dbConnection.Open()
			dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)


			Using dba As New dbaCommentMaster()
				For Each entData As entityMast In delArray
					' Batch and transaction handling match DeleteData, except that each entity
					' goes through Delete2.
					dba.Delete2(dbTransaction, entData)
				Next
			End Using

			dbTransaction.Commit()
		Catch ex As Exception
			If Not IsNothing(dbTransaction) Then
				dbTransaction.Rollback()
			End If
			Logging.Error(ex)
			Throw
		Finally
			If Not IsNothing(dbTransaction) Then
				dbTransaction.Dispose()
			End If
			If Not IsNothing(dbConnection) Then
				dbConnection.Dispose()
			End If
		End Try
		Return True

	End Function

#End Region

#Region "更新"


    '''<summary>
    '''マスターの初期処理
    '''</summary>
    '''<param name="regArray">登録配列</param>
    '''<param name="updArray">更新配列</param>
    '''<returns>true 成功/false 失敗</returns>
    '''<remarks></remarks>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        Dim dbConnection As System.Data.IDbConnection = Nothing
        Dim dbTransaction As System.Data.IDbTransaction = Nothing
        Try
            'DBコネクションを取得
            dbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            dbConnection.Open()
            dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)


            Using dba As New dbaCommentMaster()
                ' Inserts precede updates within one transaction. If any insert or update throws,
                ' none of the changes from either list are kept.
                For Each entData As entityMast In regArray
                    dba.Insert(dbTransaction, entData)
                Next

                For Each entData As entityMast In updArray
                    dba.Update(dbTransaction, entData)
                Next
            End Using

            dbTransaction.Commit()
        Catch ex As Exception
            If Not IsNothing(dbTransaction) Then
                dbTransaction.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(dbTransaction) Then
                dbTransaction.Dispose()
            End If
            If Not IsNothing(dbConnection) Then
                dbConnection.Dispose()
            End If
        End Try
        Return True

    End Function
#End Region

	Public Function SelectUserEntity(ByVal Meisyo As String) As entityMast
		Dim user As New entityMast
		Using dba As New dbaCommentMaster()
			' The new entityMast above is replaced by the SelectUserData result for Meisyo, and
			' Using disposes dba even if the lookup throws.
			user = dba.SelectUserData(Meisyo)
		End Using
		Return user
	End Function

End Class
End Namespace
