' Holds a Decimal Code, a Meisyo string and a TorokuBi timestamp as a plain mutable object; unlike
' most entity classes here it has no deletion flag, update date or user fields. The constructor
' sets Code to 0, Meisyo to empty and TorokuBi to DateTime.MinValue before any property is read,
' and each property then reads or writes its field directly.
Option Explicit On
Option Strict On
Namespace Entity
''' <summary>
''' 建設物価_履歴マスタ情報の保持用クラス
''' </summary>
''' <remarks>2019.01.18 見積原価管理Excel読込開発</remarks>
Public Class entityKensetsuBukkaRirekiMaster
#Region "フィールド"
    ''' <summary>
    ''' Decimal, matching the RirekiCode fields in the Cyubunrui, Daibunrui, Syobunrui and Shizai
    ''' classes, so values compare directly without conversion.
    ''' </summary>
    Private _Code As Decimal
    Private _Meisyo As String
    Private _TorokuBi As DateTime
#End Region

    Public Sub New()
        _Code = 0
        _Meisyo = String.Empty
        _TorokuBi = DateTime.MinValue

    End Sub

#Region "プロパティ"
    ''' <summary>
    ''' コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Code() As Decimal
        Get
            Return _Code
        End Get
        Set(ByVal value As Decimal)
            ' A Code of 0 cannot be told apart from the constructor default.
            _Code = value
        End Set
    End Property
    ''' <summary>
    ''' 名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Meisyo() As String
        Get
            Return _Meisyo
        End Get
        Set(ByVal value As String)
            _Meisyo = value
        End Set
    End Property
    ''' <summary>
    ''' 登録日
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TorokuBi() As DateTime
        Get
            Return _TorokuBi
        End Get
        Set(ByVal value As DateTime)
            _TorokuBi = value
        End Set
    End Property

#End Region

End Class
End Namespace
