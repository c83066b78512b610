' Serves one screen's special-specification records by handing every query and write to the
' matching data-access class, which each method creates and disposes itself, so no state is kept
' between calls. Reads return a new DataTable built by copying rows out of the table the
' data-access layer gave back; the filtered search also retypes its eight columns. Each write
' method opens its own connection and a ReadCommitted transaction, passes that transaction to
' every per-entity call, and commits only after the whole list succeeds. Any failure rolls the
' batch back, logs the exception and rethrows it.
Imports MelleRa.DBA
Imports MelleRa.BR
Imports EvmeFen

Namespace BR

  ''' <summary>
  ''' 表紙登録画面_金物の特記仕様_FTK30M_EST038
  ''' </summary>
  Public Class brHyoshiToroku_TokkiJikou08

    Inherits BaseBusinessRule

#Region "新規作成"
    ''' <summary>
    ''' Overrides the base class hook with an empty body, so this rule adds no configuration of its
    ''' own.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()
    End Sub
#End Region


    ''' <summary>
    ''' SELECT 特記仕様情報.
    ''' </summary>
    ''' <returns>DataTable特記仕様情報</returns>
    Public Function SelectListData() As DataTable

      Using dba As New DBA.dbaHyoshiToroku_TokkiJikou08
        ' A null result is passed straight back as Nothing, so callers must check for it before
        ' reading rows.
        Dim table As DataTable = dba.SelectListData

        'テーブルスキーマを複製.
        If IsNothing(table) Then
          Return Nothing
        End If
        ' Clone copies only columns and constraints, so the loop fills a table separate from the
        ' one the data-access object returned; an empty result gives an empty table, not Nothing.
        Dim tableList As DataTable = table.Clone

SetDataToDataTable:
        'データテーブルへ、検索結果(データリーダー)を格納.
        For Each ReaderRow As DataRow In table.Rows
          tableList.ImportRow(ReaderRow)
        Next

        ' Returning inside the Using block still disposes the data-access object before the caller
        ' receives the table.
        Return tableList

      End Using

    End Function

    '20150324 オリジナル検索を追加
    ''' <summary>
    ''' SELECT 特記仕様情報.
    ''' </summary>
    ''' <param name="strName">名称</param>
    ''' <param name="bolDelFlg">削除フラグ</param>
    ''' <param name="strTorokubiSt">登録日_開始</param>
    ''' <param name="strTorokubiEN">登録日_終端</param>
    ''' <param name="strKoshinbiST">更新日_開始</param>
    ''' <param name="strKoshinbiEN">更新日_終端</param>
    ''' <param name="strTorokuUser">登録者名</param>
    ''' <param name="strKoshinUser">更新者名</param>
    ''' <returns>DataTable特記仕様情報</returns>
    Public Function SelectListData2(ByVal strName As String,
                                    ByVal bolDelFlg As Boolean,
                                    ByVal strTorokubiSt As String,
                                    ByVal strTorokubiEN As String,
                                    ByVal strKoshinbiST As String,
                                    ByVal strKoshinbiEN As String,
                                    ByVal strTorokuUser As String,
                                    ByVal strKoshinUser As String) As DataTable

      Using dba As New DBA.dbaHyoshiToroku_TokkiJikou08
        Dim table As DataTable = dba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)

        'テーブルスキーマを複製.
        If IsNothing(table) Then
          Return Nothing
        End If
        ' The clone has no rows yet, which is what allows its column types to be reassigned below;
        ' the source must have at least eight columns or the indexing throws.
        Dim tableList As DataTable = table.Clone
        'DataTable用フィールド定義
        tableList.Columns(0).DataType = GetType(System.String)
        tableList.Columns(1).DataType = GetType(System.String)
        tableList.Columns(2).DataType = GetType(System.String)
        ' Column 3 is the only column set to Int32; the other seven become String before any row
        ' is imported.
        tableList.Columns(3).DataType = GetType(System.Int32)
        tableList.Columns(4).DataType = GetType(System.String)
        tableList.Columns(5).DataType = GetType(System.String)
        tableList.Columns(6).DataType = GetType(System.String)
        tableList.Columns(7).DataType = GetType(System.String)

SetDataToDataTable:
        'データテーブルへ、検索結果(データリーダー)を格納.
        For Each ReaderRow As DataRow In table.Rows
          tableList.ImportRow(ReaderRow)
        Next

        Return tableList

      End Using

    End Function

    ''' <summary>
    ''' DELETE 特記仕様情報.
    ''' </summary>
    ''' <param name="delArray">削除リスト</param>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

      ' Both start as Nothing so Catch and Finally can tell how far setup got: if GetConnection or
      ' Open fails, no rollback is attempted.
      Dim dbCon As IDbConnection = Nothing
      Dim tran As IDbTransaction = Nothing

      Try

        dbCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        dbCon.Open()
        ' Every Delete call below joins this one transaction, so the list is removed all together
        ' or not at all.
        tran = dbCon.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

        Using dba As New DBA.dbaHyoshiToroku_TokkiJikou08
          ' Each item is cast to entityMast; a null list or an item of another type throws inside
          ' the Try and undoes deletions already made, while an empty list commits and returns
          ' True.
          For Each Data As Entity.entityMast In delArray
            dba.Delete(tran, Data)
          Next
        End Using

        'トランザクションをコミット.
        tran.Commit()

      Catch ex As Exception

        If IsNothing(tran) = False Then
          'トランザクションをロールバック.
          tran.Rollback()
        End If

        Logging.Error(ex)
        ' Throw without an argument rethrows the same exception after logging, so the True below
        ' is reached only on success.
        Throw
      Finally

        ' The transaction is disposed before its connection, on success and failure alike.
        If IsNothing(tran) = False Then
          tran.Dispose()
        End If

        If IsNothing(dbCon) = False Then
          dbCon.Dispose()
        End If

      End Try

      Return True

    End Function

    ''' <summary>
    ''' DELETE 特記仕様情報.
    ''' </summary>
    ''' <param name="delArray">削除リスト</param>
    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

      Dim dbCon As IDbConnection = Nothing
      Dim tran As IDbTransaction = Nothing

      Try

        dbCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        dbCon.Open()
        tran = dbCon.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

        Using dba As New DBA.dbaHyoshiToroku_TokkiJikou08
          For Each Data As Entity.entityMast In delArray
            ' Same transaction flow as DeleteData, but each item goes through Delete2 instead of
            ' Delete.
            dba.Delete2(tran, Data)
          Next
        End Using

        'トランザクションをコミット.
        tran.Commit()

      Catch ex As Exception

        If IsNothing(tran) = False Then
          'トランザクションをロールバック.
          tran.Rollback()
        End If

        Logging.Error(ex)
        Throw
      Finally

        If IsNothing(tran) = False Then
          tran.Dispose()
        End If

        If IsNothing(dbCon) = False Then
          dbCon.Dispose()
        End If

      End Try

      Return True

    End Function

    ''' <summary>
    ''' INSERT 特記仕様情報.
    ''' UPDATE 特記仕様情報.
    ''' </summary>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

      Dim dbCon As IDbConnection = Nothing
      Dim tran As IDbTransaction = Nothing

      Try

        dbCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        dbCon.Open()
        tran = dbCon.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

        Using dba As New DBA.dbaHyoshiToroku_TokkiJikou08
          For Each regData As Entity.entityMast In regArray
            dba.Insert(tran, regData)
          Next

          ' Updates start only after every insert and share its transaction, so they see the rows
          ' inserted above and a failed update also undoes those inserts.
          For Each updData As Entity.entityMast In updArray
            dba.Update(tran, updData)
          Next

        End Using

        'トランザクションをコミット.
        tran.Commit()

      Catch ex As Exception
        If IsNothing(tran) = False Then
          'トランザクションをロールバック.
          tran.Rollback()
        End If

        Logging.Error(ex)
        Throw
      Finally

        If IsNothing(tran) = False Then
          tran.Dispose()
        End If

        If IsNothing(dbCon) = False Then
          dbCon.Dispose()
        End If
      End Try

      Return True

    End Function

    ''' <summary>
    ''' SELECT Userエンティティ情報
    ''' </summary>
    ''' <returns>Userエンティティ</returns>
    Public Function SelectUserEntity(ByVal Meisyo As String) As Entity.entityMast

      Dim userEntity As New Entity.entityMast

      'データベースから対称情報を取得.
      Using dba As New DBA.dbaHyoshiToroku_TokkiJikou08
        ' The result is whatever the data-access call yields for Meisyo, Nothing included; no
        ' connection or transaction is opened here.
        userEntity = dba.SelectUserData(Meisyo)
      End Using

      Return userEntity

    End Function

  End Class

End Namespace
