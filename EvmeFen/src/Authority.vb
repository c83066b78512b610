''' <summary>
''' Reports whether the current user belongs to the local machine's built-in Administrators group,
''' found by its well-known SID S-1-5-32-544 in a machine-scoped principal context; the Using blocks
''' dispose the context, user and group once IsMemberOf returns.
''' </summary>
Public Class Authority

  Shared Function IsAdministratorsMember() As Boolean

    Using cont As New System.DirectoryServices.AccountManagement.PrincipalContext( _
        System.DirectoryServices.AccountManagement.ContextType.Machine)

      Using [user] As System.DirectoryServices.AccountManagement.UserPrincipal = System.DirectoryServices.AccountManagement.UserPrincipal.Current, _
          adminGroup As System.DirectoryServices.AccountManagement.GroupPrincipal = _
          System.DirectoryServices.AccountManagement.GroupPrincipal.FindByIdentity(cont, _
          "S-1-5-32-544") '管理グループのSID

        Return [user].IsMemberOf(adminGroup)
      End Using

    End Using
  End Function

End Class
