Imports System.Threading

''' <summary>
''' Runs the screens as the program does: settings read by Program.Ayarla, every form on one UI
''' thread with its own message loop. Tests act through it as a user would and answer dialogs by
''' finding them among the open forms.
''' </summary>
Public Module Ui
    Private kontrolUi As Control

    ''' <summary>The UI thread, started on first use: settings read, then a message loop.</summary>
    Private Function kontrol() As Control
        SyncLock GetType(Ui)
            If kontrolUi IsNot Nothing Then Return kontrolUi
            Dim hazir As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    Dim c As New Control()
                                    c.CreateControl()
                                    Dim h = c.Handle
                                    Program.Ayarla()
                                    kontrolUi = c
                                    hazir.Set()
                                    Application.Run()
                                End Sub)
            t.IsBackground = True
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            hazir.WaitOne()
            Return kontrolUi
        End SyncLock
    End Function

    Public Sub Calistir(eylem As Action)
        kontrol.Invoke(eylem)
    End Sub

    Public Function Calistir(Of T)(islem As Func(Of T)) As T
        Return DirectCast(kontrol.Invoke(islem), T)
    End Function

    ''' <summary>Opens a screen as Sub Main does for the argument, shown and loaded.</summary>
    Public Function Ac(Of TForm As Form)(arguman As String) As TForm
        Return Calistir(Function()
                            Dim f = DirectCast(Program.Ekran(arguman), TForm)
                            f.Show()
                            Application.DoEvents()
                            Return f
                        End Function)
    End Function

    ''' <summary>Starts an action on the UI thread without waiting for it (one that opens a modal dialog).</summary>
    Public Function Baslat(eylem As Action) As IAsyncResult
        Return kontrol.BeginInvoke(eylem)
    End Function

    ''' <summary>Waits for a started action to end.</summary>
    Public Sub Bitir(sonuc As IAsyncResult)
        If Not sonuc.AsyncWaitHandle.WaitOne(30000) Then Throw New TimeoutException("The action did not end")
        kontrol.EndInvoke(sonuc)
    End Sub

    ''' <summary>Waits until a dialog of type TForm is shown.</summary>
    Public Function Bekle(Of TForm As Form)() As TForm
        Dim bitis = Date.Now.AddSeconds(30)
        Do
            Dim diyalog = Calistir(Function() Application.OpenForms.OfType(Of TForm).FirstOrDefault(Function(f) f.Visible))
            If diyalog IsNot Nothing Then Return diyalog
            If Date.Now > bitis Then Throw New TimeoutException("No dialog " & GetType(TForm).Name)
            Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>
    ''' Starts an action that opens a modal dialog of type TForm, lets cevap answer the dialog on the
    ''' UI thread, then waits for the action to end.
    ''' </summary>
    Public Sub Diyalog(Of TForm As Form)(eylem As Action, cevap As Action(Of TForm))
        Dim sonuc = Baslat(eylem)
        Dim diyalog = Bekle(Of TForm)()
        Calistir(Sub() cevap(diyalog))
        Bitir(sonuc)
    End Sub

    ''' <summary>Clicks the first button of a row's in-place button editor, as the user clicks it in the grid.</summary>
    Public Sub SatirDugmesi(view As DevExpress.XtraGrid.Views.Grid.GridView, satir As Integer, dugme As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit)
        view.FocusedRowHandle = satir
        view.FocusedColumn = view.Columns.Cast(Of DevExpress.XtraGrid.Columns.GridColumn).First(Function(c) c.ColumnEdit Is dugme)
        view.ShowEditor()
        DirectCast(view.ActiveEditor, DevExpress.XtraEditors.ButtonEdit).PerformClick(dugme.Buttons(0))
    End Sub

    ''' <summary>The view's data rows as "a|b|c" of the fields: numbers rounded to 6 places, dates as yyyy-MM-dd.</summary>
    Public Function Satirlar(view As DevExpress.XtraGrid.Views.Grid.GridView, ParamArray alanlar As String()) As String()
        Dim yaz = Function(o As Object) If(TypeOf o Is Date, CDate(o).ToString("yyyy-MM-dd"),
            If(TypeOf o Is Decimal OrElse TypeOf o Is Double, Math.Round(CDec(o), 6).ToString("0.######", Globalization.CultureInfo.InvariantCulture), Convert.ToString(o)))
        Return Enumerable.Range(0, view.DataRowCount).Select(Function(i) String.Join("|", alanlar.Select(Function(a) yaz(view.GetRowCellValue(i, a))))).ToArray()
    End Function

    ''' <summary>Runs the tests' own SQL through the stand-in on the program's connection.</summary>
    Public Sub Veri(sql As String)
        Calistir(Sub()
                     Using baglan As New SqlClient.SqlConnection(ObredexCommon.Islemler.Command.Connection.ConnectionString)
                         baglan.Open()
                         Call New SqlClient.SqlCommand(sql, baglan).ExecuteNonQuery()
                     End Using
                 End Sub)
    End Sub

    ''' <summary>Runs an action on the UI thread that should show no message; messages shown are closed and fail the test with their texts.</summary>
    Public Sub Mesajsiz(eylem As Action)
        Dim sonuc = Baslat(eylem)
        Dim mesajlar As New List(Of String)
        Dim bitis = Date.Now.AddSeconds(60)
        Do Until sonuc.AsyncWaitHandle.WaitOne(100)
            If Date.Now > bitis Then Throw New TimeoutException("The action did not end")
            Calistir(Sub()
                         For Each m In Application.OpenForms.OfType(Of ObredexCommon.Obredex.Editors.MesajForm).Where(Function(f) f.Visible).ToList()
                             mesajlar.Add(m.lblMesaj.Text)
                             m.btnTamam.PerformClick()
                         Next
                     End Sub)
        Loop
        kontrol.EndInvoke(sonuc)
        Assert.Empty(mesajlar)
    End Sub
End Module
