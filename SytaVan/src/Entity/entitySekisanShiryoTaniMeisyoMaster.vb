' Pairs a unit code with its unit name as two read-write strings that start empty;
' entitySekisanShiryoShizaiMaster has properties with the same two names and types.
Namespace Entity
Public Class entitySekisanShiryoTaniMeisyoMaster
    Public Property TaniCode() As String
        Get
            Return _TaniCode
        End Get
        Set(value As String)
            _TaniCode = value
        End Set
    End Property
    Private _TaniCode As String = String.Empty

    Public Property TaniMeisyo() As String
        Get
            Return _TaniMeisyo
        End Get
        Set(value As String)
            _TaniMeisyo = value
        End Set
    End Property
    Private _TaniMeisyo As String = String.Empty
End Class
End Namespace
