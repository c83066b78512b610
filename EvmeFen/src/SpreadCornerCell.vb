Option Strict On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

''' <summary>
''' コーナーセルに固定の文字列を表示するセル型
''' </summary>
Public Class SpreadCornerCell
    Inherits GeneralCellType

    ''' <summary>
    ''' PaintCell ignores the value Spread passes in and always draws this string, so the corner
    ''' shows the same text whatever the sheet holds. A change takes effect on the next repaint.
    ''' </summary>
    Property Value() As String
        Set(value As String)
            _value = value
        End Set
        Get
            Return _value
        End Get
    End Property
    Private _value As String

    Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="CornerValue"></param>
    ''' <remarks></remarks>
    Sub New(ByVal CornerValue As String)
        MyBase.New()
        ' The parameterless constructor leaves the text as Nothing, so set Value before the cell
        ' is painted.
        _value = CornerValue
    End Sub

    ''' <summary>
    ''' コーナーセルを描画するメソッドをオーバーライドします。
    ''' </summary>
    ''' <param name="g"></param>
    ''' <param name="r"></param>
    ''' <param name="appearance"></param>
    ''' <param name="value"></param>
    ''' <param name="isSelected"></param>
    ''' <param name="isLocked"></param>
    ''' <param name="zoomFactor"></param>
    ''' <remarks></remarks>
    Public Overrides Sub PaintCell(ByVal g As Graphics, ByVal r As Rectangle, ByVal appearance As Appearance, ByVal value As Object, ByVal isSelected As Boolean, ByVal isLocked As Boolean, ByVal zoomFactor As Single)
        'ベースクラスのPaintCellを呼び出します。
        MyBase.PaintCell(g, r, appearance, Me.Value, isSelected, isLocked, zoomFactor)
    End Sub
End Class
