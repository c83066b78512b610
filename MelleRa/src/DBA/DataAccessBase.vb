Namespace DBA

  ''' <summary>
  ''' データアクセスクラスの基底クラス
  ''' </summary>
  Public Class DataAccessBase : Implements IDisposable

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Holds nothing to release; Dispose ends the callers' Using blocks.
    ''' </summary>
    Public Overridable Sub Dispose() Implements IDisposable.Dispose

    End Sub

  End Class

End Namespace
