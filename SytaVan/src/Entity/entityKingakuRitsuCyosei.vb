' Holds a Code, a Meisyo, a Decimal Ritsu and a Code2 as a plain mutable object whose properties
' read and write private fields directly. The field initializers give empty strings and a Ritsu of
' 0.
Option Explicit On
Namespace Entity
Public Class entityKingakuRitsuCyosei

    Private _Code As String = String.Empty
    Private _Meisyo As String = String.Empty
    ''' <summary>
    ''' Decimal, so a rate such as 0.05 is held exactly; the 0 default cannot be told apart from a
    ''' rate explicitly set to 0.
    ''' </summary>
    Private _Ritsu As Decimal = 0
    Private _Code2 As String = String.Empty

    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set(ByVal value As String)
            ' Code and Code2 are separate; setting one never changes the other.
            _Code = value
        End Set
    End Property

    Public Property Meisyo() As String
        Get
            Return _Meisyo
        End Get
        Set(ByVal value As String)
            _Meisyo = value
        End Set
    End Property

    Public Property Ritsu() As Decimal
        Get
            Return _Ritsu
        End Get
        Set(ByVal value As Decimal)
            _Ritsu = value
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
