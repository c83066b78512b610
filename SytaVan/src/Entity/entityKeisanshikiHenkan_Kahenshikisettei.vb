' Holds four values as a plain mutable object whose properties read and write private fields
' directly, with no validation. The field initializers give empty strings and a zero SyosuKeta, so
' a fresh instance returns no Nothing values until a caller assigns one.
Option Explicit On
Namespace Entity
Public Class entityKeisanshikiHenkan_Kahenshikisettei

    Private _Code As String = ""
    ''' <summary>
    ''' Starts at 0; the setter also accepts negative values.
    ''' </summary>
    Private _SyosuKeta As Integer = 0
    Private _Setsumei As String = ""
    Private _Code2 As String = ""

    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set(ByVal value As String)
            _Code = value
        End Set
    End Property

    Public Property SyosuKeta() As Integer
        Get
            Return _SyosuKeta
        End Get
        Set(ByVal value As Integer)
            _SyosuKeta = value
        End Set
    End Property

    Public Property Setsumei() As String
        Get
            Return _Setsumei
        End Get
        Set(ByVal value As String)
            _Setsumei = value
        End Set
    End Property

    Public Property Code2() As String
        Get
            Return _Code2
        End Get
        Set(ByVal value As String)
            _Code2 = value
        End Set
    End Property


End Class
End Namespace
