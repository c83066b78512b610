' Declares an empty class, ParentCommon, with no members.
Namespace UI
Public Class ParentCommon

End Class
End Namespace
