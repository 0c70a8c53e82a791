' Stand-in for the maker's library ObredexForms (not to be had): the shared base of the pick lists.
Namespace Global.ObredexForms
    ''' <summary>
    ''' A list read from the database: the search box filters the rows on every column; OK or a double-click
    ''' closes with DialogResult.OK and the focused row, then the other selected rows, in Secilen; İptal returns Cancel.
    ''' </summary>
    Public Class FrmListeTemel
        Inherits DevExpress.XtraEditors.XtraForm
        Public ReadOnly txtAra As New DevExpress.XtraEditors.TextEdit
        Public ReadOnly GridControl1 As New DevExpress.XtraGrid.GridControl
        Public ReadOnly GridView1 As New DevExpress.XtraGrid.Views.Grid.GridView
        Public ReadOnly btnTamam As New DevExpress.XtraEditors.SimpleButton With {.Text = "Tamam"}
        Public ReadOnly btnIptal As New DevExpress.XtraEditors.SimpleButton With {.Text = "İptal", .DialogResult = DialogResult.Cancel}
        Protected ReadOnly Veri As New DataTable
        Protected Secilen As New DataTable

        ''' <param name="kolonlar">Field name and caption pairs of the shown columns.</param>
        Protected Sub New(baslik As String, coklu As Boolean, sql As String, kolonlar As String(), ParamArray parametreler As SqlClient.SqlParameter())
            Text = baslik
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(640, 460)
            MinimizeBox = False : ShowInTaskbar = False
            Dim ust As New Panel With {.Dock = DockStyle.Top, .Height = 34}
            ust.Controls.Add(New DevExpress.XtraEditors.LabelControl With {.Text = "Ara", .Location = New Point(8, 10), .AutoSize = True})
            txtAra.Location = New Point(44, 6)
            txtAra.Width = 300
            ust.Controls.Add(txtAra)
            Dim alt As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(6)}
            btnTamam.Width = 90 : btnIptal.Width = 90
            alt.Controls.Add(btnIptal)
            alt.Controls.Add(btnTamam)
            GridControl1.Dock = DockStyle.Fill
            GridControl1.MainView = GridView1
            GridView1.OptionsSelection.MultiSelect = coklu
            For i = 0 To kolonlar.Length - 2 Step 2
                Dim c = GridView1.Columns.AddVisible(kolonlar(i), kolonlar(i + 1))
                c.Width = If(i = 0, 160, 440 \ Math.Max(1, kolonlar.Length \ 2 - 1))
                c.OptionsColumn.AllowEdit = False
            Next
            Controls.Add(GridControl1)
            Controls.Add(ust)
            Controls.Add(alt)
            AcceptButton = btnTamam
            CancelButton = btnIptal
            AddHandler btnTamam.Click, Sub() Sec()
            AddHandler GridView1.DoubleClick, Sub() Sec()
            AddHandler txtAra.TextChanged, Sub() Suz()
            Try
                Using baglan As New SqlClient.SqlConnection(ObredexCommon.Islemler.Command.Connection.ConnectionString)
                    Dim komut As New SqlClient.SqlCommand(sql, baglan)
                    komut.Parameters.AddRange(parametreler)
                    Using da As New SqlClient.SqlDataAdapter(komut)
                        da.Fill(Veri)
                    End Using
                End Using
            Catch ex As Exception
                Dim msg As New ObredexCommon.Obredex.Editors.Messages(ObredexCommon.Islemler.ApplicationName)
                msg.Hata(ex)
            End Try
            Secilen = Veri.Clone()
            GridControl1.DataSource = Veri.DefaultView
            ActiveControl = txtAra
        End Sub

        Private Sub Suz()
            Dim aranan = System.Text.RegularExpressions.Regex.Replace(txtAra.Text.Trim, "[\[\]\*%]", "[$0]").Replace("'", "''")
            Veri.DefaultView.RowFilter = If(aranan = "", "", String.Join(" OR ", Veri.Columns.Cast(Of DataColumn)().Select(
                Function(c) "CONVERT([" & c.ColumnName & "], 'System.String') LIKE '%" & aranan & "%'")))
        End Sub

        Private Sub Sec()
            Dim odak = GridView1.FocusedRowHandle
            Dim satirlar = GridView1.GetSelectedRows().Where(Function(h) h >= 0 AndAlso h <> odak).ToList()
            If odak >= 0 Then satirlar.Insert(0, odak)
            If satirlar.Count = 0 Then Return
            Secilen.Clear()
            For Each h In satirlar
                Dim satir = h
                Secilen.Rows.Add(Veri.Columns.Cast(Of DataColumn)().Select(Function(c) GridView1.GetRowCellValue(satir, c.ColumnName)).ToArray())
            Next
            Secildi()
        End Sub

        ''' <summary>What choosing does: a list closes with OK; a subclass may act on Secilen instead.</summary>
        Protected Overridable Sub Secildi()
            DialogResult = DialogResult.OK
        End Sub

        Protected Function Sonuc(Of T)(donustur As Func(Of DataRow, T)) As List(Of T)
            Return Secilen.Rows.Cast(Of DataRow)().Select(donustur).ToList()
        End Function
    End Class
End Namespace
