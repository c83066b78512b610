' Carries one row of values (an estimate number as text, a row number and a specification text) as
' three plain properties over private fields, with no checks or logic.
Namespace Entity
    Public Class entityMitsumoriShiyoData
        ''' <summary>
        ''' Fields start at an empty string and 0, not at Int32.MinValue as in
        ''' entityMitsumoriMeisaiBiko, so an unset GyoNo reads as a genuine 0.
        ''' </summary>
        Private _MitsumoriNo As String = ""     '見積書№
        Private _GyoNo As Int32 = 0      '行№
        Private _MitsumoriShiyo As String = ""  '見積仕様

        ''' <summary>
        ''' No access modifier is written, so Visual Basic makes this property, like the two below,
        ''' Public.
        ''' </summary>
        Property MitsumoriNo() As String
            Get
                Return Me._MitsumoriNo
            End Get
            Set(ByVal value As String)
                Me._MitsumoriNo = value
            End Set
        End Property
        Property GyoNo() As Int32
            Get
                Return Me._GyoNo
            End Get
            Set(ByVal value As Int32)
                Me._GyoNo = value
            End Set
        End Property

        Property MitsumoriShiyo() As String
            Get
                Return Me._MitsumoriShiyo
            End Get
            Set(ByVal value As String)
                Me._MitsumoriShiyo = value
            End Set
        End Property

    End Class
End Namespace
