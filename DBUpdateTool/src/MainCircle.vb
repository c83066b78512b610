' UpdateDB does no work and always returns True to its caller.
Imports MelleRa

Public Class MainCircle

    Public Shared Function UpdateDB()
        Return True
    End Function


End Class
