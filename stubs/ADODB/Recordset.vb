' Stand-in for the ADO library's ADODB.Recordset: ToolVerify declares two locals of this type and
' never uses them, so the type has no members.
Namespace ADODB
    Public Class Recordset
    End Class
End Namespace
