' Stand-in for DevExpress (not served by any registry here): a small working replacement on Windows Forms.
Namespace DevExpress.XtraEditors
    Public Class XtraForm
        Inherits Form
        ''' <summary>Shortcut handlers of the bar managers placed on this form; the first that takes a key wins.</summary>
        Friend ReadOnly Kisayollar As New List(Of Func(Of Keys, Boolean))

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            For Each k In Kisayollar
                If k(keyData) Then Return True
            Next
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class
End Namespace
