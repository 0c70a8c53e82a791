' Sets up the criteria side of a cost-calculation form. It fills the stock slip-type checklist
' from the company database, labels the special-code fields and grid columns from stored titles,
' and sets decimal lengths on the cost and balance columns. Users fill two stock ranges, special
' codes and a depot either through lookup dialogs or by typing a code and pressing Enter, which
' checks the code against STKKART and fills in its name. Every query shares the one Baglan
' connection, closing it if open, reopening it and closing it again afterwards. Yeni returns all
' criteria to their defaults.
Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports ObredexCommon
Imports ObredexComponents.GridDetayCol
Imports ObredexStokForms

Partial Public Class FrmMaliyetHesap
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Single connection shared by every query here, built from the connection string of
    ''' islemler.Command so it reaches the same database as the rest of the application.
    ''' </summary>
    Dim Baglan As New SqlClient.SqlConnection(islemler.Command.Connection.ConnectionString)
    ''' <summary>
    ''' Every catch block that reports an error passes it to this object.
    ''' </summary>
    Dim Msg As New Obredex.Editors.Messages(islemler.ApplicationName)
    Dim con As New Obredex.Convert
    Dim Kisit As New Obredex.Kisit.Controls(islemler.KulInfo.KULKISITKOD, islemler.Command)

    Public Sub New()
        InitializeComponent()
        Dim Layout As New Obredex.Editors.SaveRestore(ObredexCommon.Islemler.LayoutPath, ObredexCommon.Islemler.KulKod)

        ' Runs once per form instance, before Load, so the checklist is filled when the form first
        ' appears; Yeni later only rechecks these items and does not reload them.
        FisTipleriGetir()
    End Sub

    Dim Bekle As Boolean = False
    Dim Sayac As Integer = 0
    Public Sub FrmMaliyetHesap_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            Dim ozkod As New Obredex.Data.Eta.Titles(islemler.Command, Obredex.Enums.Moduller.Stok)
            ' Saha1 to Saha5 hold the captions of the five stock special-code fields.
            Dim oz As Obredex.Data.Eta.Titles.IResult = ozkod.Islem(Obredex.Data.Eta.Titles.Type.Ozel)

            ' Each title feeds three controls: the label in the first range, the label in the
            ' second range and the grid column caption, so both ranges and the result grid use the
            ' same wording.
            lblOzkod1.Text = oz.Saha1 : lblOzkod21.Text = oz.Saha1 : colSTKOZKOD1.Caption = oz.Saha1
            lblOzkod2.Text = oz.Saha2 : lblOzkod22.Text = oz.Saha2 : colSTKOZKOD2.Caption = oz.Saha2
            lblOzkod3.Text = oz.Saha3 : lblOzkod23.Text = oz.Saha3 : colSTKOZKOD3.Caption = oz.Saha3
            lblOzkod4.Text = oz.Saha4 : lblOzkod24.Text = oz.Saha4 : colSTKOZKOD4.Caption = oz.Saha4
            lblOzkod5.Text = oz.Saha5 : lblOzkod25.Text = oz.Saha5 : colSTKOZKOD5.Caption = oz.Saha5

            '*********************************************************************************
            Dim LayoutDetayGrid As New Obredex.Editors.SaveRestore(islemler.LayoutPath, islemler.KulKod)
            ' Registers the detail grid view with the layout helper under this form's name.
            LayoutDetayGrid.EventObject(GridViewMaliyetDetay, Me.Name)
            Dim GridDetay As New Obredex.Views.Grid(GridViewMaliyetDetay, BarManager1)
            GridDetay.ListeAyar(60, True)

            ' The local-currency cost columns use the price digit length, the Euro and USD columns
            ' use the foreign-currency price length and the balance column uses the quantity
            ' length.
            Obredex.Editors.HaneBoy.Column(colDEPOMALIYET, islemler.HaneBoy.Fiyat)
            Obredex.Editors.HaneBoy.Column(colDEPOMALIYETEURO, islemler.HaneBoy.DovizFiyat)
            Obredex.Editors.HaneBoy.Column(colDEPOMALIYETUSD, islemler.HaneBoy.DovizFiyat)

            Obredex.Editors.HaneBoy.Column(colMALIYET, islemler.HaneBoy.Fiyat)
            Obredex.Editors.HaneBoy.Column(colMALIYETEURO, islemler.HaneBoy.DovizFiyat)
            Obredex.Editors.HaneBoy.Column(colMALIYETUSD, islemler.HaneBoy.DovizFiyat)

            Obredex.Editors.HaneBoy.Column(colDEPSTKBAKIYE, islemler.HaneBoy.Miktar)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtStkKodu_KeyDown(sender As Object, e As KeyEventArgs) Handles txtStkKodu.KeyDown
        Try
            ' Ctrl plus the numeric-keypad plus key copies the first range's stock code, name and
            ' five special codes into the second range, so a one-item range takes a single
            ' keystroke.
            If e.KeyCode = Keys.Add And e.Control Then
                txtStkKodu2.Text = txtStkKodu.Text
                txtStkAdi2.Text = txtStkAdi.Text

                txtOzelKod21.Text = txtOzelKod11.Text
                txtOzelKod22.Text = txtOzelKod12.Text
                txtOzelKod23.Text = txtOzelKod13.Text
                txtOzelKod24.Text = txtOzelKod14.Text
                txtOzelKod25.Text = txtOzelKod15.Text
            End If

            ' Enter looks the typed code up by exact match. On a hit the boxes get the stored code
            ' and name. On a miss both boxes stay as typed.
            If e.KeyCode = Keys.Enter Then
                Try
                    ' Closing first means Open does not throw if an earlier call left the
                    ' connection open.
                    If Baglan.State = ConnectionState.Open Then Baglan.Close()
                    Baglan.Open()
                    Dim cmd As New SqlCommand
                    cmd.Connection = Baglan
                    cmd.CommandText = "SELECT STKKOD,STKCINSI FROM " & islemler.SirketName & "..STKKART WITH(NOLOCK) WHERE STKKOD=@STKKOD"
                    ' A Nothing value would leave the parameter without a value and the query
                    ' would fail, so it falls back to an empty string.
                    cmd.Parameters.AddWithValue("@STKKOD", If(txtStkKodu.Text, ""))
                    Dim dr As SqlDataReader = cmd.ExecuteReader
                    If dr.Read Then
                        txtStkKodu.Text = dr("STKKOD")
                        txtStkAdi.Text = dr("STKCINSI")
                        dr.Close()
                    Else
                        dr.Close()
                    End If
                    If Baglan.State = ConnectionState.Open Then Baglan.Close()
                Catch ex As Exception
                    Msg.Hata(ex)
                End Try
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the slip types whose STKFTMODUL is '1' and STKFTONAY is 1, ordered by number, into the
    ''' checklist.
    ''' </summary>
    Sub FisTipleriGetir()
        Try
            If Baglan.State = ConnectionState.Open Then Baglan.Close()
            Baglan.Open()
            Dim cmd2 As New SqlCommand
            cmd2.Connection = Baglan
            cmd2.CommandText = ""
            Dim da As New SqlDataAdapter(cmd2)

            ' STKFTKOD2 joins the number and code for display. For example, number 3 with code ABC
            ' shows as "3-ABC".
            cmd2.CommandText = "select STKFTKOD,CAST(STKFTNO AS varchar) + '-'+ STKFTKOD AS STKFTKOD2,
STKFTNO from " & islemler.SirketName & "..STKFISTIP WHERE 1=1 AND STKFTMODUL='1' AND STKFTONAY=1 ORDER BY STKFTNO ASC"
            Dim TableFisTipleri As New DataTable
            ' The adapter finds the connection already open, so it leaves it open; the explicit
            ' close below is what releases it.
            da.Fill(TableFisTipleri)
            For i As Integer = 0 To TableFisTipleri.Rows.Count - 1
                ' The item value is the slip number and the text is the joined label. Every item
                ' starts checked and enabled.
                CheckedListBoxFisTipleri.Items.Add(TableFisTipleri.Rows(i).Item("STKFTNO"), TableFisTipleri.Rows(i).Item("STKFTKOD2"), CheckState.Checked, True)
            Next
            If Baglan.State = ConnectionState.Open Then Baglan.Close()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try


    End Sub

    Private Sub txtStkKodu_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtStkKodu.ButtonClick
        Try
            ' Only the first selected row, Result(0), is used, even if the dialog returns more.
            Dim Frm As New FrmListStk(True)
            If Frm.ShowDialog = DialogResult.OK Then
                txtStkKodu.Text = Frm.Result(0).StkKod
                txtStkAdi.Text = Frm.Result(0).StkCinsi1
            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    Private Sub txtStkKodu2_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtStkKodu2.ButtonClick
        Try
            Dim Frm As New FrmListStk(True)
            If Frm.ShowDialog = DialogResult.OK Then
                txtStkKodu2.Text = Frm.Result(0).StkKod
                txtStkAdi2.Text = Frm.Result(0).StkCinsi1
            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves all ten special-code boxes in both ranges. Each box's Tag is turned into
    ''' the code index for the lookup with CInt, so a Tag that is not numeric throws and goes to
    ''' Msg.Hata.
    ''' </summary>
    Private Sub txtOzelKod1_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtOzelKod11.ButtonClick, txtOzelKod15.ButtonClick, txtOzelKod14.ButtonClick, txtOzelKod12.ButtonClick, txtOzelKod13.ButtonClick, txtOzelKod25.ButtonClick, txtOzelKod24.ButtonClick, txtOzelKod22.ButtonClick, txtOzelKod21.ButtonClick, txtOzelKod23.ButtonClick
        Try

            Dim frm As New ObredexForms.FrmListOzkod(CInt(TryCast(sender, DevExpress.XtraEditors.ButtonEdit).Tag), Obredex.Enums.Moduller.Stok)
            If frm.ShowDialog = DialogResult.OK Then
                TryCast(sender, DevExpress.XtraEditors.ButtonEdit).Text = frm.Result(0).OzKod

            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    Private Sub txtStkHarOzKod1_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtStkHarOzKod1.ButtonClick
        Try
            ' This box passes a fixed index to the lookup instead of reading its Tag.
            Dim frm As New ObredexForms.FrmListOzkod(9, Obredex.Enums.Moduller.Stok)
            If frm.ShowDialog = DialogResult.OK Then
                TryCast(sender, DevExpress.XtraEditors.ButtonEdit).Text = frm.Result(0).OzKod

            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    Private Sub txtDepoKodu_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtDepoKodu.ButtonClick
        Try
            Dim frm As New ObredexForms.FrmListDepo(True)
            If frm.ShowDialog = DialogResult.OK Then
                ' The chosen depot code is written into whichever box raised the event.
                TryCast(sender, DevExpress.XtraEditors.ButtonEdit).Text = frm.Result(0).DepKod

            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    Private Sub txtStkKodu2_KeyDown(sender As Object, e As KeyEventArgs) Handles txtStkKodu2.KeyDown
        Try
            ' Unlike the first range's handler, this one skips the query when the box is empty and
            ' has no Ctrl copy shortcut.
            If e.KeyCode = Keys.Enter Then
                If txtStkKodu2.Text <> "" Then
                    If Baglan.State = ConnectionState.Open Then Baglan.Close()
                    Baglan.Open()
                    Dim cmd As New SqlCommand
                    cmd.Connection = Baglan
                    cmd.CommandText = "SELECT TOP 1 STKKOD,STKCINSI FROM  " & islemler.SirketName & "..STKKART WITH(NOLOCK) WHERE STKKOD=@STKKOD"
                    cmd.Parameters.AddWithValue("@STKKOD", If(txtStkKodu2.Text, ""))
                    Dim dr As SqlDataReader = cmd.ExecuteReader
                    If dr.Read Then
                        txtStkKodu2.Text = dr("STKKOD")
                        txtStkAdi2.Text = dr("STKCINSI")
                        dr.Close()
                    Else
                        dr.Close()
                    End If
                    If Baglan.State = ConnectionState.Open Then Baglan.Close()
                End If
            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    Private Sub btnTemizle_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnTemizle.ItemClick
        Try
            Yeni()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    Sub Yeni()
        Try
            ' The default period runs from the first to the last day of the current calendar year.
            txtIlkTar.EditValue = DateSerial(Year(Date.Now), 1, 1)
            txtSonTar.EditValue = DateSerial(Year(Date.Now), 12, 31)
            ' Now includes the current time of day as well as the date.
            txtDovTarihi.EditValue = Now

            txtStkKodu.Text = ""
            txtStkAdi.Text = ""
            txtStkKodu2.Text = ""
            txtStkAdi2.Text = ""


            txtOzelKod11.Text = ""
            txtOzelKod12.Text = ""
            txtOzelKod13.Text = ""
            txtOzelKod14.Text = ""
            txtOzelKod15.Text = ""

            txtOzelKod21.Text = ""
            txtOzelKod22.Text = ""
            txtOzelKod23.Text = ""
            txtOzelKod24.Text = ""
            txtOzelKod25.Text = ""

            XtraTabControl1.SelectedTabPage = tabKriterler
            ' Clears the results grid so no output from an earlier run stays visible next to the
            ' reset criteria.
            GridControl1.DataSource = ""
            ' Items are rechecked in place; the slip-type list is not fetched again from the
            ' database.
            For i As Integer = 0 To CheckedListBoxFisTipleri.Items.Count - 1
                Me.CheckedListBoxFisTipleri.SetItemChecked(i, True)
            Next

            For i As Integer = 0 To CheckedListBoxIslemCinsi.Items.Count - 1
                Me.CheckedListBoxIslemCinsi.SetItemChecked(i, True)
            Next

            For i As Integer = 0 To chkModuller.Items.Count - 1
                Me.chkModuller.SetItemChecked(i, True)
            Next
            ' Focus returns to the first stock code so the user can start typing new criteria at
            ' once.
            txtStkKodu.Focus()
            Bekle = False
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

End Class
