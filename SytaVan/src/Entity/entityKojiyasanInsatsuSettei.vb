' Holds one row of settings as a plain mutable object: a Kubun and an Ichi, ten numbered Settei
' values and ten numbered YoBi values, all of type String. The constructor sets all twenty-two
' fields to String.Empty before any property is read, and each property then reads or writes its
' own field directly. Nothing ties a numbered slot to a meaning, so callers decide entirely what
' each slot holds. Because the slots are separate properties rather than an array, code that walks
' them has to name each one.
Option Explicit On
Option Strict On
Namespace Entity
''' <summary>
''' 工事見積書印刷設定情報の保持用クラス
''' </summary>
''' <remarks></remarks>
Public Class entityKojiyasanInsatsuSettei

#Region "フィールド"
    ''' <summary>
    ''' Kubun and Ichi are strings, so numeric-looking values compare as text: "10" sorts before
    ''' "9".
    ''' </summary>
    Private _Kubun As String
    Private _Ichi As String

    ''' <summary>
    ''' Settei1 to Settei10 are independent strings; setting one never shifts or clears another.
    ''' </summary>
    Private _Settei1 As String
    Private _Settei2 As String
    Private _Settei3 As String
    Private _Settei4 As String
    Private _Settei5 As String
    Private _Settei6 As String
    Private _Settei7 As String
    Private _Settei8 As String
    Private _Settei9 As String
    Private _Settei10 As String

    ''' <summary>
    ''' YoBi01 to YoBi10 use two-digit suffixes while Settei1 to Settei10 do not, so code that
    ''' builds a property name from a number must pad only for YoBi: slot 3 is Settei3 but YoBi03.
    ''' </summary>
    Private _YoBi01 As String
    Private _YoBi02 As String
    Private _YoBi03 As String
    Private _YoBi04 As String
    Private _YoBi05 As String
    Private _YoBi06 As String
    Private _YoBi07 As String
    Private _YoBi08 As String
    Private _YoBi09 As String
    Private _YoBi10 As String

#End Region

    ''' <summary>
    ''' Without these assignments all twenty-two strings would start as Nothing, and calling Length
    ''' or Trim on an unset slot would throw NullReferenceException.
    ''' </summary>
    Public Sub New()
        _Kubun = String.Empty
        _Ichi = String.Empty
        _Settei1 = String.Empty
        _Settei2 = String.Empty
        _Settei3 = String.Empty
        _Settei4 = String.Empty
        _Settei5 = String.Empty
        _Settei6 = String.Empty
        _Settei7 = String.Empty
        _Settei8 = String.Empty
        _Settei9 = String.Empty
        _Settei10 = String.Empty
        _YoBi01 = String.Empty
        _YoBi02 = String.Empty
        _YoBi03 = String.Empty
        _YoBi04 = String.Empty
        _YoBi05 = String.Empty
        _YoBi06 = String.Empty
        _YoBi07 = String.Empty
        _YoBi08 = String.Empty
        _YoBi09 = String.Empty
        _YoBi10 = String.Empty

    End Sub

#Region "プロパティ"
    ''' <summary>
    ''' 区分
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Kubun() As String
        Get
            Return _Kubun
        End Get
        Set(ByVal value As String)
            ' No check is made; Nothing can be stored, replacing the empty default.
            _Kubun = value
        End Set
    End Property

    ''' <summary>
    ''' 位置
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Ichi() As String
        Get
            Return _Ichi
        End Get
        Set(ByVal value As String)
            ' Ichi is free text; nothing here parses it as a number or position.
            _Ichi = value
        End Set
    End Property

    Public Property Settei1() As String
        Get
            Return _Settei1
        End Get
        Set(ByVal value As String)
            ' Each Settei setter writes only its own field, so assigning Settei1 leaves Settei2 to
            ' Settei10 unchanged.
            _Settei1 = value
        End Set
    End Property

    Public Property Settei2() As String
        Get
            Return _Settei2
        End Get
        Set(ByVal value As String)
            _Settei2 = value
        End Set
    End Property

    Public Property Settei3() As String
        Get
            Return _Settei3
        End Get
        Set(ByVal value As String)
            _Settei3 = value
        End Set
    End Property

    Public Property Settei4() As String
        Get
            Return _Settei4
        End Get
        Set(ByVal value As String)
            _Settei4 = value
        End Set
    End Property

    Public Property Settei5() As String
        Get
            Return _Settei5
        End Get
        Set(ByVal value As String)
            _Settei5 = value
        End Set
    End Property

    Public Property Settei6() As String
        Get
            Return _Settei6
        End Get
        Set(ByVal value As String)
            _Settei6 = value
        End Set
    End Property

    Public Property Settei7() As String
        Get
            Return _Settei7
        End Get
        Set(ByVal value As String)
            _Settei7 = value
        End Set
    End Property

    Public Property Settei8() As String
        Get
            Return _Settei8
        End Get
        Set(ByVal value As String)
            _Settei8 = value
        End Set
    End Property

    Public Property Settei9() As String
        Get
            Return _Settei9
        End Get
        Set(ByVal value As String)
            _Settei9 = value
        End Set
    End Property

    Public Property Settei10() As String
        Get
            Return _Settei10
        End Get
        Set(ByVal value As String)
            ' Settei10 is the last numbered slot; there is no Settei11, so an eleventh value needs
            ' a new field, a new property and a new line in New.
            _Settei10 = value
        End Set
    End Property

    Public Property YoBi01() As String
        Get
            Return _YoBi01
        End Get
        Set(ByVal value As String)
            ' Each YoBi setter writes only its own field; YoBi01 and Settei1 are unrelated slots.
            _YoBi01 = value
        End Set
    End Property

    Public Property YoBi02() As String
        Get
            Return _YoBi02
        End Get
        Set(ByVal value As String)
            _YoBi02 = value
        End Set
    End Property

    Public Property YoBi03() As String
        Get
            Return _YoBi03
        End Get
        Set(ByVal value As String)
            _YoBi03 = value
        End Set
    End Property

    Public Property YoBi04() As String
        Get
            Return _YoBi04
        End Get
        Set(ByVal value As String)
            _YoBi04 = value
        End Set
    End Property

    Public Property YoBi05() As String
        Get
            Return _YoBi05
        End Get
        Set(ByVal value As String)
            _YoBi05 = value
        End Set
    End Property

    Public Property YoBi06() As String
        Get
            Return _YoBi06
        End Get
        Set(ByVal value As String)
            _YoBi06 = value
        End Set
    End Property

    Public Property YoBi07() As String
        Get
            Return _YoBi07
        End Get
        Set(ByVal value As String)
            _YoBi07 = value
        End Set
    End Property

    Public Property YoBi08() As String
        Get
            Return _YoBi08
        End Get
        Set(ByVal value As String)
            _YoBi08 = value
        End Set
    End Property

    Public Property YoBi09() As String
        Get
            Return _YoBi09
        End Get
        Set(ByVal value As String)
            _YoBi09 = value
        End Set
    End Property

    Public Property YoBi10() As String
        Get
            Return _YoBi10
        End Get
        Set(ByVal value As String)
            ' YoBi10 is the last spare slot; nothing wraps or reuses earlier slots.
            _YoBi10 = value
        End Set
    End Property


#End Region


End Class
End Namespace
