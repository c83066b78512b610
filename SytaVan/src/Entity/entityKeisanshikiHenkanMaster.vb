' Carries one row of seven values as a plain mutable object, each property passing straight
' through to a private field with no checks. Defaults come from the field initializers, which run
' in the parameterless constructor the compiler supplies, so a new instance starts with empty
' strings, zero numbers, Clear False and Shiyo True. No Option Strict statement appears, so the
' project-level setting decides whether implicit narrowing conversions compile in this file.
Option Explicit On

Namespace Entity
Public Class entityKeisanshikiHenkanMaster

    Private _Shikichi As String = ""
    Private _SyosuKeta As Integer = 0
    Private _Row As Integer = 0
    Private _Clear As Boolean = False
    Private _Setsumei As String = ""
    ''' <summary>
    ''' This is the only Boolean here that starts True, so an instance whose Shiyo is never set
    ''' reads as True, not False.
    ''' </summary>
    Private _Shiyo As Boolean = True
    Private _Code2 As String = ""

    Public Property Shikichi() As String
        Get
            Return _Shikichi
        End Get
        Set(ByVal value As String)
            _Shikichi = value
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

    Public Property Row() As Integer
        Get
            Return _Row
        End Get
        Set(ByVal value As Integer)
            _Row = value
        End Set
    End Property

    Public Property Clear() As Boolean
        Get
            Return _Clear
        End Get
        Set(ByVal value As Boolean)
            _Clear = value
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

    Public Property Shiyo() As Boolean
        Get
            Return _Shiyo
        End Get
        Set(ByVal value As Boolean)
            _Shiyo = value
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
