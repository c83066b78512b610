' Stand-in for System.DirectoryServices.AccountManagement, which Mono lacks: only the members that
' EvmeFen's Authority.IsAdministratorsMember calls. It answers from this machine's own accounts,
' /etc/passwd and /etc/group. The well-known SID of the built-in Administrators group,
' S-1-5-32-544, stands for the machine's administrators group: the first of "sudo", "wheel",
' "admin" and "root" that /etc/group holds. As the built-in Administrator account is on Windows,
' root (uid 0) is always a member of it.
Imports System.IO

''' <summary>Where principals are looked up; only the machine itself is served here.</summary>
Public Enum ContextType
    Machine = 0
    Domain = 1
    ApplicationDirectory = 2
End Enum

Public Class PrincipalContext
    Implements IDisposable

    Public Sub New(contextType As ContextType)
        If contextType <> ContextType.Machine Then Throw New NotSupportedException("Only ContextType.Machine is served on this machine.")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Public MustInherit Class Principal
    Implements IDisposable

    Friend Const AdministratorsSid As String = "S-1-5-32-544"
    Private Shared ReadOnly AdministratorsGroups As String() = {"sudo", "wheel", "admin", "root"}

    Public Property Name As String

    ''' <summary>The user's primary group or a group that lists the user, as /etc/passwd and /etc/group say.</summary>
    Public Function IsMemberOf(group As GroupPrincipal) As Boolean
        If group Is Nothing Then Throw New ArgumentNullException("group")
        Dim user = Entries("/etc/passwd").FirstOrDefault(Function(f) f(0) = Name)
        If user Is Nothing Then Return False
        If group.IsAdministrators AndAlso user(2) = "0" Then Return True
        Return user(3) = group.Gid OrElse group.Members.Contains(Name)
    End Function

    ''' <summary>The colon-separated fields of each line of an account file.</summary>
    Friend Shared Function Entries(path As String) As IEnumerable(Of String())
        Return File.ReadAllLines(path).Where(Function(l) l.Length > 0 AndAlso Not l.StartsWith("#")).Select(Function(l) l.Split(":"c)).Where(Function(f) f.Length >= 4)
    End Function

    Friend Shared Function AdministratorsGroupName() As String
        Dim names = Entries("/etc/group").Select(Function(f) f(0)).ToList()
        Return AdministratorsGroups.FirstOrDefault(Function(n) names.Contains(n))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Public Class UserPrincipal
    Inherits Principal

    ''' <summary>The account this process runs as.</summary>
    Public Shared ReadOnly Property Current As UserPrincipal
        Get
            Return New UserPrincipal With {.Name = Environment.UserName}
        End Get
    End Property
End Class

Public Class GroupPrincipal
    Inherits Principal

    Friend Gid As String
    Friend Members As String()
    Friend IsAdministrators As Boolean

    ''' <summary>A group by name, or the administrators group by its SID; Nothing when there is none.</summary>
    Public Shared Function FindByIdentity(context As PrincipalContext, identityValue As String) As GroupPrincipal
        Dim isAdmin = identityValue = AdministratorsSid
        Dim wanted = If(isAdmin, AdministratorsGroupName(), identityValue)
        Dim f = Entries("/etc/group").FirstOrDefault(Function(g) g(0) = wanted)
        If f Is Nothing Then Return Nothing
        Return New GroupPrincipal With {.Name = f(0), .Gid = f(2), .IsAdministrators = isAdmin,
                                        .Members = f(3).Split({","c}, StringSplitOptions.RemoveEmptyEntries)}
    End Function
End Class
