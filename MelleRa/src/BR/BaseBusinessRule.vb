Namespace BR

  ''' <summary>
  ''' ビジネスルールクラスの基底クラス
  ''' The constructor runs LoadConfigurator, which each business rule overrides with its own
  ''' settings (most leave it empty).
  ''' </summary>
  Public Class BaseBusinessRule : Implements IDisposable

    Public Sub New()
      LoadConfigurator()
    End Sub

    ''' <summary>
    ''' 設定の読込み処理
    ''' </summary>
    Protected Overridable Sub LoadConfigurator()

    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose

    End Sub

  End Class

End Namespace
