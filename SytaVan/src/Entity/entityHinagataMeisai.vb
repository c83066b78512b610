Namespace Entity
''' <summary>
''' One line of 雛形明細ファイル, which has the shape of セット明細ファイル.
''' </summary>
Public Class entityHinagataMeisai
    Inherits entitySetMeisaiFile
End Class
End Namespace
