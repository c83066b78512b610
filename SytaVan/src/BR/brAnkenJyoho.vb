' Business-rule layer over dbaAnkenJyoho. Read methods return either a detached copy of the table
' or a single entity. Each write method (delete, insert plus update, Update2, copy) opens its own
' SQL Server connection, starts one ReadCommitted transaction, passes it to every dbaAnkenJyoho
' call and commits once at the end. Any exception rolls the whole batch back, is logged and is
' rethrown, so callers get either all rows changed or none. No state is kept between calls: each
' method creates and disposes its own data-access object and connection.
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
    ''' 案件情報マスター　登録処理クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class brAnkenJyoho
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
    Public Function SelectListData(Optional strAnkenNo As String = "") As DataTable

        ' The Finally below disposes this object, including when the method returns early with
        ' Nothing.
        Dim dba As New dbaAnkenJyoho()
        Dim dt As DataTable
        Dim Newdt As DataTable
        Try
            dt = dba.SelectListData(strAnkenNo)
            ' A Nothing from the query is passed straight through. An empty table instead produces
            ' an empty copy.
            If IsNothing(dt) Then
                Return Nothing
            End If
            ' Clone copies only columns and constraints, and ImportRow then copies each row with
            ' its values and row state. The caller therefore gets a table separate from the one
            ' the data-access object built.
            Newdt = dt.Clone()
            For Each dr As DataRow In dt.Rows
                Newdt.ImportRow(dr)
            Next
        Finally
            dba.Dispose()
        End Try

        Return Newdt
    End Function

    Public Function SelectUserEntity(ByVal strAnkenJoho As String) As entityAnkenJyoho
        Dim user As New entityAnkenJyoho
        Using dba As New dbaAnkenJyoho()
            ' The entity created above is replaced by whatever SelectUserData returns, Nothing
            ' included, and Using disposes dba even if the lookup throws.
            user = dba.SelectUserData(strAnkenJoho)
        End Using
        Return user
    End Function

#End Region
#Region "削除"
		'''<summary>
	'''案件情報マスターの初期処理
	'''</summary>
	'''<param name="delArray">登録配列</param>
	'''<returns>true 成功/false 失敗</returns>
	'''<remarks></remarks>
	Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

		' Both start as Nothing so Catch and Finally can tell how far setup got. If GetConnection
		' or Open throws, there is no transaction to roll back and only the connection is
		' disposed.
		Dim dbConnection As System.Data.IDbConnection = Nothing
		Dim dbTransaction As System.Data.IDbTransaction = Nothing
		Try
			'DBコネクションを取得
            dbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
			dbConnection.Open()
			dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)


			Using dba As New dbaAnkenJyoho()
				' Each element is cast to entityAnkenJyoho, and the casts run inside the Try. A
				' Nothing list or an element of another type throws there, which rolls back any
				' deletes already sent. An empty list commits an empty transaction and returns
				' True.
				For Each entData As entityAnkenJyoho In delArray
					dba.Delete(dbTransaction, entData)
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
		' This line is reached only after Commit, so the result is always True; failures arrive as
		' rethrown exceptions instead of False.
		Return True

	End Function

#End Region

#Region "更新"


    '''<summary>
    '''案件情報マスターの初期処理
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
            dbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            dbConnection.Open()
            dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)


            Using dba As New dbaAnkenJyoho()
                ' Inserts run before updates in the same transaction, so an update can see rows
                ' inserted earlier in this call. A failure in either loop undoes both.
                For Each entData As entityAnkenJyoho In regArray
                    dba.Insert(dbTransaction, entData)
                Next

                For Each entData As entityAnkenJyoho In updArray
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

        Public Function RegistData2(ByVal updArray As ArrayList) As Boolean

        Dim dbConnection As System.Data.IDbConnection = Nothing
        Dim dbTransaction As System.Data.IDbTransaction = Nothing
        Try
            'DBコネクションを取得
            dbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            dbConnection.Open()
            dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaAnkenJyoho()
                For Each entData As entityAnkenJyoho In updArray
                    ' Each entity goes through Update2 rather than Update, and the whole list is
                    ' committed or rolled back together.
                    dba.Update2(dbTransaction, entData)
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

	Public Function CopyData(strSAnkenNo As String, strDAnkenNo As String, strMachine As String) As Boolean

        Dim dbConnection As System.Data.IDbConnection = Nothing
		Dim dbTransaction As System.Data.IDbTransaction = Nothing

		Try
            'DBコネクションを取得
            dbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            dbConnection.Open()
			dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)

			Using dba As New dbaAnkenJyoho()

                ' One call performs the whole copy from strSAnkenNo to strDAnkenNo under the
                ' transaction, so an exception rolls back any partial copy.
                dba.CopyData(dbTransaction, strSAnkenNo, strDAnkenNo, strMachine)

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


End Class
End Namespace
