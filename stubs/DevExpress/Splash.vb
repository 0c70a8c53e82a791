' Stand-in for DevExpress (not served by any registry here): the wait form and the manager that shows one without blocking.
Namespace DevExpress.XtraWaitForm
    ''' <summary>A small borderless form with a caption, a description and a running bar.</summary>
    Public Class WaitForm
        Inherits XtraEditors.XtraForm
        Private ReadOnly baslik As New Label With {.AutoSize = False, .Location = New Point(12, 10), .Size = New Size(236, 18)}
        Private ReadOnly aciklama As New Label With {.AutoSize = False, .Location = New Point(12, 30), .Size = New Size(236, 18)}

        Public Sub New()
            FormBorderStyle = FormBorderStyle.None
            StartPosition = FormStartPosition.CenterScreen
            ShowInTaskbar = False
            TopMost = True
            ClientSize = New Size(260, 78)
            baslik.Font = New Font(Font, FontStyle.Bold)
            Dim cerceve As New Panel With {.Dock = DockStyle.Fill, .BorderStyle = BorderStyle.FixedSingle}
            cerceve.Controls.AddRange({baslik, aciklama, New ProgressBar With {.Style = ProgressBarStyle.Marquee, .Location = New Point(12, 52), .Size = New Size(236, 14)}})
            Controls.Add(cerceve)
        End Sub

        Public Overridable Sub SetCaption(caption As String)
            baslik.Text = caption
        End Sub

        Public Overridable Sub SetDescription(description As String)
            aciklama.Text = description
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraSplashScreen
    Public NotInheritable Class SplashScreenManager
        Private Shared acik As Form

        Private Sub New()
        End Sub

        ''' <summary>Creates a form of the given type and shows it without blocking (closing one still open).</summary>
        Public Shared Sub ShowForm(formType As Type)
            CloseForm()
            acik = DirectCast(Activator.CreateInstance(formType), Form)
            acik.Show()
            Application.DoEvents()
        End Sub

        Public Shared Sub CloseForm()
            If acik Is Nothing Then Return
            acik.Close()
            acik.Dispose()
            acik = Nothing
        End Sub
    End Class
End Namespace
