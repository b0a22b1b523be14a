' Grants the local Users group modify rights on a folder and everything under it.
Imports System.Security.AccessControl
Imports System.Security.Principal
Friend Module DirectoryPermissions
    Friend Sub GrantUsersModifyAccess(ByVal path As String)
        Dim info As New IO.DirectoryInfo(path)
        Dim acl As DirectorySecurity = info.GetAccessControl()
        acl.AddAccessRule(New FileSystemAccessRule(New SecurityIdentifier(WellKnownSidType.BuiltinUsersSid, Nothing), FileSystemRights.Modify, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow))
        info.SetAccessControl(acl)
    End Sub
End Module
