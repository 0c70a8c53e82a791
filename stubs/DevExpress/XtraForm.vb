' Stand-in for DevExpress (not served by any registry here): a small working replacement on Windows Forms.
Namespace DevExpress.XtraEditors
    Public Class XtraForm
        Inherits Form
    End Class
End Namespace
