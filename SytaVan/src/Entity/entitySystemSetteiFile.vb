Namespace Entity
''' <summary>
''' SQLite SystemSetteiFileデータテーブル用 EntityClass
''' </summary>
Public Class entitySystemSetteiFile
    ''' <summary>
    ''' These fields get their starting values in New, not here. Any field added to this list must
    ''' also be set to String.Empty there, or it will read back as Nothing.
    ''' </summary>
    Private _Kubun As String
    ''' <summary>
    ''' _Ichi, like _Kubun, ends up holding exactly what its setter was given, Nothing included, and
    ''' the class adds no check between the two.
    ''' </summary>
    Private _Ichi As String
    ''' <summary>
    ''' The thirty slot fields are numbered with two digits, 01 to 30, and each one backs only the
    ''' property with the same number, so a new slot needs a field here, a line in New and its own
    ''' property, all with the matching number.
    ''' </summary>
    Private _Settei01 As String
    Private _Settei02 As String
    Private _Settei03 As String
    Private _Settei04 As String
    Private _Settei05 As String
    Private _Settei06 As String
    Private _Settei07 As String
    Private _Settei08 As String
    Private _Settei09 As String
    Private _Settei10 As String
    Private _Settei11 As String
    Private _Settei12 As String
    Private _Settei13 As String
    Private _Settei14 As String
    Private _Settei15 As String
    Private _Settei16 As String
    Private _Settei17 As String
    Private _Settei18 As String
    Private _Settei19 As String
    Private _Settei20 As String
    Private _Settei21 As String
    Private _Settei22 As String
    Private _Settei23 As String
    Private _Settei24 As String
    Private _Settei25 As String
    Private _Settei26 As String
    Private _Settei27 As String
    Private _Settei28 As String
    Private _Settei29 As String
    Private _Settei30 As String
    ''' <summary>
    ''' _Comment is the last of the 33 fields and New sets it last, so the declaration list and the
    ''' initializer list stay in the same order and a missing line is easy to spot.
    ''' </summary>
    Private _Comment As String

    ''' <summary>
    ''' Sets all 33 fields (Kubun, Ichi, Settei01 to Settei30, Comment) to String.Empty, so every
    ''' property reads "" until it is assigned. The setters accept Nothing, so after an assignment
    ''' the empty default no longer holds.
    ''' </summary>
    Public Sub New()
        ' Each assignment in New writes a separate field, so the order of these lines does not
        ' change the result and only mirrors the declaration order above.
        _Kubun = String.Empty
        _Ichi = String.Empty
        ' With every slot at "", a caller that uses Integer.TryParse on a fresh Settei01 gets
        ' False and 0, while Integer.Parse on the same value throws a FormatException.
        _Settei01 = String.Empty
        _Settei02 = String.Empty
        _Settei03 = String.Empty
        _Settei04 = String.Empty
        _Settei05 = String.Empty
        _Settei06 = String.Empty
        _Settei07 = String.Empty
        _Settei08 = String.Empty
        _Settei09 = String.Empty
        _Settei10 = String.Empty
        _Settei11 = String.Empty
        _Settei12 = String.Empty
        _Settei13 = String.Empty
        _Settei14 = String.Empty
        _Settei15 = String.Empty
        _Settei16 = String.Empty
        _Settei17 = String.Empty
        _Settei18 = String.Empty
        _Settei19 = String.Empty
        _Settei20 = String.Empty
        _Settei21 = String.Empty
        _Settei22 = String.Empty
        _Settei23 = String.Empty
        _Settei24 = String.Empty
        _Settei25 = String.Empty
        _Settei26 = String.Empty
        _Settei27 = String.Empty
        _Settei28 = String.Empty
        _Settei29 = String.Empty
        _Settei30 = String.Empty
        ' Once this last line runs, String.IsNullOrEmpty is True for all 33 properties, and it
        ' stays the right test later too, since it is also True for a slot set to Nothing.
        _Comment = String.Empty
    End Sub

#Region "Public変数"

    ''' <summary>
    ''' Kubun and Ichi are plain strings. Nothing in this class checks their length, format or
    ''' uniqueness, so any key rule has to be kept by the code that fills them.
    ''' </summary>
    Public Property Kubun() As String
        Get
            ' The getter hands back the stored string unchanged, so a fresh instance returns ""
            ' and one whose Kubun was set to Nothing returns Nothing.
            Return _Kubun
        End Get
        Set(ByVal value As String)
            ' Assignment replaces the old value outright and raises no event, so nothing else in
            ' the class learns that Kubun changed.
            _Kubun = value
        End Set
    End Property

    ''' <summary>
    ''' Ichi behaves like Kubun: get returns the field, set overwrites it, and neither step checks
    ''' or converts the value.
    ''' </summary>
    Public Property Ichi() As String
        Get
            Return _Ichi
        End Get
        Set(ByVal value As String)
            _Ichi = value
        End Set
    End Property

    ''' <summary>
    ''' Settei01 to Settei30 are all String whatever they hold. Any number or flag kept in a slot
    ''' has to be parsed by the caller, and that parsing must handle "" because a fresh instance
    ''' holds "" in every slot.
    ''' </summary>
    Public Property Settei01() As String
        Get
            ' Each Settei getter returns its own field only, so reading or writing Settei01 never
            ' touches Settei02 or any other slot.
            Return _Settei01
        End Get
        Set(ByVal value As String)
            ' Values written through a Settei setter are kept as given, with no trimming, case
            ' change or number formatting, so "007" and "7" stay different strings.
            _Settei01 = value
        End Set
    End Property

    Public Property Settei02() As String
        Get
            Return _Settei02
        End Get
        Set(ByVal value As String)
            _Settei02 = value
        End Set
    End Property

    Public Property Settei03() As String
        Get
            Return _Settei03
        End Get
        Set(ByVal value As String)
            _Settei03 = value
        End Set
    End Property

    ''' <summary>
    ''' Settei04, like each slot, is a separate String field, so a caller that keeps a date or
    ''' number here decides its text format on write and must read it back with the same format.
    ''' </summary>
    Public Property Settei04() As String
        Get
            Return _Settei04
        End Get
        Set(ByVal value As String)
            _Settei04 = value
        End Set
    End Property

    Public Property Settei05() As String
        Get
            Return _Settei05
        End Get
        Set(ByVal value As String)
            _Settei05 = value
        End Set
    End Property

    Public Property Settei06() As String
        Get
            Return _Settei06
        End Get
        Set(ByVal value As String)
            _Settei06 = value
        End Set
    End Property

    Public Property Settei07() As String
        Get
            Return _Settei07
        End Get
        Set(ByVal value As String)
            _Settei07 = value
        End Set
    End Property

    Public Property Settei08() As String
        Get
            Return _Settei08
        End Get
        Set(ByVal value As String)
            _Settei08 = value
        End Set
    End Property

    Public Property Settei09() As String
        Get
            Return _Settei09
        End Get
        Set(ByVal value As String)
            _Settei09 = value
        End Set
    End Property

    Public Property Settei10() As String
        Get
            Return _Settei10
        End Get
        Set(ByVal value As String)
            ' Settei10 follows the same pattern as the other slots; for example, setting only
            ' Settei10 to "1" on a fresh instance leaves the other 29 slots at "".
            _Settei10 = value
        End Set
    End Property

    Public Property Settei11() As String
        Get
            Return _Settei11
        End Get
        Set(ByVal value As String)
            _Settei11 = value
        End Set
    End Property

    Public Property Settei12() As String
        Get
            Return _Settei12
        End Get
        Set(ByVal value As String)
            _Settei12 = value
        End Set
    End Property

    Public Property Settei13() As String
        Get
            Return _Settei13
        End Get
        Set(ByVal value As String)
            _Settei13 = value
        End Set
    End Property

    Public Property Settei14() As String
        Get
            Return _Settei14
        End Get
        Set(ByVal value As String)
            _Settei14 = value
        End Set
    End Property

    Public Property Settei15() As String
        Get
            Return _Settei15
        End Get
        Set(ByVal value As String)
            _Settei15 = value
        End Set
    End Property

    Public Property Settei16() As String
        Get
            Return _Settei16
        End Get
        Set(ByVal value As String)
            _Settei16 = value
        End Set
    End Property

    Public Property Settei17() As String
        Get
            Return _Settei17
        End Get
        Set(ByVal value As String)
            _Settei17 = value
        End Set
    End Property

    Public Property Settei18() As String
        Get
            Return _Settei18
        End Get
        Set(ByVal value As String)
            _Settei18 = value
        End Set
    End Property

    Public Property Settei19() As String
        Get
            Return _Settei19
        End Get
        Set(ByVal value As String)
            _Settei19 = value
        End Set
    End Property

    Public Property Settei20() As String
        Get
            Return _Settei20
        End Get
        Set(ByVal value As String)
            ' As with every slot, assigning Nothing here is allowed, after which Settei20.Length
            ' throws a NullReferenceException, unlike the "" default whose Length is 0.
            _Settei20 = value
        End Set
    End Property

    Public Property Settei21() As String
        Get
            Return _Settei21
        End Get
        Set(ByVal value As String)
            _Settei21 = value
        End Set
    End Property

    Public Property Settei22() As String
        Get
            Return _Settei22
        End Get
        Set(ByVal value As String)
            _Settei22 = value
        End Set
    End Property

    Public Property Settei23() As String
        Get
            Return _Settei23
        End Get
        Set(ByVal value As String)
            _Settei23 = value
        End Set
    End Property

    Public Property Settei24() As String
        Get
            Return _Settei24
        End Get
        Set(ByVal value As String)
            _Settei24 = value
        End Set
    End Property

    Public Property Settei25() As String
        Get
            Return _Settei25
        End Get
        Set(ByVal value As String)
            _Settei25 = value
        End Set
    End Property

    Public Property Settei26() As String
        Get
            Return _Settei26
        End Get
        Set(ByVal value As String)
            _Settei26 = value
        End Set
    End Property

    Public Property Settei27() As String
        Get
            Return _Settei27
        End Get
        Set(ByVal value As String)
            _Settei27 = value
        End Set
    End Property

    Public Property Settei28() As String
        Get
            Return _Settei28
        End Get
        Set(ByVal value As String)
            _Settei28 = value
        End Set
    End Property

    Public Property Settei29() As String
        Get
            Return _Settei29
        End Get
        Set(ByVal value As String)
            _Settei29 = value
        End Set
    End Property

    Public Property Settei30() As String
        Get
            Return _Settei30
        End Get
        Set(ByVal value As String)
            ' Settei30 is the highest slot, and the class has no indexer or array over the slots,
            ' so code that walks them must name Settei01 through Settei30 one by one.
            _Settei30 = value
        End Set
    End Property

    ''' <summary>
    ''' Comment starts as "" like the setting slots and is stored as given, with no trimming or
    ''' length limit.
    ''' </summary>
    Public Property Comment() As String
        Get
            ' Comment is returned as stored, so a value that was never set reads as "" rather than
            ' Nothing.
            Return _Comment
        End Get
        Set(ByVal value As String)
            ' The class overrides neither Equals nor GetHashCode, so two instances holding
            ' identical strings in all 33 fields still compare unequal with Equals, and callers
            ' comparing settings must compare the properties.
            _Comment = value
        End Set
    End Property
#End Region

End Class
End Namespace
