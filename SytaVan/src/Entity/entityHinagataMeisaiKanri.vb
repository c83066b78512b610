Namespace Entity
''' <summary>
''' Header of one template in 雛形明細管理ファイル, which has the shape of セット明細管理ファイル.
''' </summary>
Public Class entityHinagataMeisaiKanri
    Inherits entitySetMeisaiKanri
End Class
End Namespace
