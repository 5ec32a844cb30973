Namespace Passwordstate

    Public Class PasswordList

        Public Shared Function ReturnPasswordListName(passwordListID As String) As String
            Dim dt As DataTable = Query("SELECT PasswordList FROM PasswordLists WHERE PasswordListID = @p0", passwordListID)
            ' An unknown ID gives an empty string rather than Nothing.
            If dt.Rows.Count = 0 Then Return ""
            Return dt.Rows(0)("PasswordList").ToString()
        End Function

    End Class

End Namespace
