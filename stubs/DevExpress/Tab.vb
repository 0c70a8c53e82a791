' Stand-in for DevExpress (not served by any registry here): tab control whose page change, by user or code, is announced first.
Imports DevExpress.Utils

Namespace DevExpress.XtraTab
    Public Class XtraTabPage
        Inherits TabPage
        Public ReadOnly Property ImageOptions As New ImageOptions
    End Class

    Public Class TabPageChangingEventArgs
        Inherits CancelEventArgs
        Public Sub New(prevPage As XtraTabPage, page As XtraTabPage)
            Me.PrevPage = prevPage
            Me.Page = page
        End Sub

        Public ReadOnly Property PrevPage As XtraTabPage
        Public ReadOnly Property Page As XtraTabPage
    End Class

    Public Delegate Sub TabPageChangingEventHandler(sender As Object, e As TabPageChangingEventArgs)

    ''' <summary>
    ''' This stub declares only SelectedPageChanging. DevExpress's XtraTabControl also raises
    ''' SelectedPageChanged after the switch.
    ''' </summary>
    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize
        Private kuruluyor As Boolean
        Private koddan As Boolean
        Private istenen As XtraTabPage
        ''' <summary>Raised before another page is shown; e.Page is that page. Cancel keeps the current one.</summary>
        Public Event SelectedPageChanging As TabPageChangingEventHandler

        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(value As XtraTabPage)
                If kuruluyor OrElse Not TabPages.Contains(value) Then
                    istenen = value
                    Return
                End If
                If value Is SelectedTab OrElse Not Soruldu(value) Then Return
                Sec(value)
            End Set
        End Property

        Private Function Soruldu(sayfa As TabPage) As Boolean
            Dim e As New TabPageChangingEventArgs(SelectedTabPage, TryCast(sayfa, XtraTabPage))
            RaiseEvent SelectedPageChanging(Me, e)
            Return Not e.Cancel
        End Function

        Private Sub Sec(sayfa As TabPage)
            koddan = True
            Try
                SelectedTab = sayfa
            Finally
                koddan = False
            End Try
        End Sub

        Protected Overrides Sub OnSelecting(e As TabControlCancelEventArgs)
            MyBase.OnSelecting(e)
            If Not koddan AndAlso Not kuruluyor AndAlso Not e.Cancel AndAlso e.TabPage IsNot Nothing Then e.Cancel = Not Soruldu(e.TabPage)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            kuruluyor = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            kuruluyor = False
            If istenen IsNot Nothing AndAlso TabPages.Contains(istenen) Then Sec(istenen)
            istenen = Nothing
        End Sub
    End Class
End Namespace
