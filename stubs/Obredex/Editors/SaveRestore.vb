' Stand-in for the maker's shared library ObredexCommon (not to be had): per-user grid and pivot layouts.
Namespace Global.ObredexCommon.Obredex.Editors
    ''' <summary>
    ''' Keeps a view's layout in LayoutPath\KulKod\FormName.ViewName.txt, one line per column or field:
    ''' Name (FieldName when unnamed)|Visible or Area|VisibleIndex or AreaIndex|Width. Restores it when called and saves it when
    ''' the view's form closes.
    ''' </summary>
    Public Class SaveRestore
        Private Shared ReadOnly izlenen As New HashSet(Of Object)
        Private ReadOnly klasor As String

        Public Sub New(layoutPath As String, kulKod As String)
            klasor = IO.Path.Combine(If(layoutPath, ""), If(kulKod, ""))
        End Sub

        Public Sub EventObject(view As DevExpress.XtraGrid.Views.Grid.GridView, formName As String)
            Baglan(view, view.GridControl, formName & "." & view.Name)
        End Sub

        Public Sub EventObject(pivot As DevExpress.XtraPivotGrid.PivotGridControl, formName As String)
            Baglan(pivot, pivot, formName & "." & pivot.Name)
        End Sub

        Private Sub Baglan(nesne As Object, kontrol As Control, ad As String)
            Dim dosya = IO.Path.Combine(klasor, ad & ".txt")
            If IO.File.Exists(dosya) Then Yukle(nesne, IO.File.ReadAllLines(dosya))
            If kontrol Is Nothing OrElse Not izlenen.Add(nesne) Then Return
            Dim kaydet As FormClosedEventHandler = Sub()
                                                        izlenen.Remove(nesne)
                                                        Try
                                                            IO.Directory.CreateDirectory(klasor)
                                                            IO.File.WriteAllLines(dosya, Satirlar(nesne))
                                                        Catch ex As Exception
                                                            Trace.WriteLine(ex.Message)
                                                        End Try
                                                    End Sub
            FormaBagla(kontrol, kaydet)
        End Sub

        ''' <summary>Hooks FormClosed of the control's form, or waits until the control is put on one.</summary>
        Private Shared Sub FormaBagla(kontrol As Control, kaydet As FormClosedEventHandler)
            Dim frm = kontrol.FindForm()
            If frm IsNot Nothing Then
                AddHandler frm.FormClosed, kaydet
                Return
            End If
            Dim ust = kontrol
            While ust.Parent IsNot Nothing : ust = ust.Parent : End While
            Dim bekle As EventHandler = Nothing
            bekle = Sub()
                        RemoveHandler ust.ParentChanged, bekle
                        FormaBagla(kontrol, kaydet)
                    End Sub
            AddHandler ust.ParentChanged, bekle
        End Sub

        Private Shared Function Satirlar(nesne As Object) As IEnumerable(Of String)
            Dim liste As New List(Of String)
            If TypeOf nesne Is DevExpress.XtraPivotGrid.PivotGridControl Then
                For Each f As DevExpress.XtraPivotGrid.PivotGridField In DirectCast(nesne, DevExpress.XtraPivotGrid.PivotGridControl).Fields
                    liste.Add(String.Join("|", Anahtar(f.Name, f.FieldName), CInt(f.Area), f.AreaIndex, f.Width))
                Next
            Else
                For Each c As DevExpress.XtraGrid.Columns.GridColumn In DirectCast(nesne, DevExpress.XtraGrid.Views.Grid.GridView).Columns
                    liste.Add(String.Join("|", Anahtar(c.Name, c.FieldName), c.Visible, c.VisibleIndex, c.Width))
                Next
            End If
            Return liste
        End Function

        Private Shared Function Anahtar(ad As String, alan As String) As String
            Return If(String.IsNullOrEmpty(ad), alan, ad)
        End Function

        Private Shared Sub Yukle(nesne As Object, satirlar As String())
            Dim kayitlar = satirlar.Select(Function(s) s.Split("|"c)).Where(Function(p) p.Length = 4).OrderBy(Function(p) CInt(p(2))).ToList()
            If TypeOf nesne Is DevExpress.XtraPivotGrid.PivotGridControl Then
                Dim alanlar = DirectCast(nesne, DevExpress.XtraPivotGrid.PivotGridControl).Fields
                For Each p In kayitlar
                    For Each f As DevExpress.XtraPivotGrid.PivotGridField In alanlar
                        If Anahtar(f.Name, f.FieldName) <> p(0) Then Continue For
                        f.Area = CType(CInt(p(1)), DevExpress.XtraPivotGrid.PivotArea)
                        f.AreaIndex = CInt(p(2))
                        f.Width = CInt(p(3))
                    Next
                Next
            Else
                Dim view = DirectCast(nesne, DevExpress.XtraGrid.Views.Grid.GridView)
                For Each p In kayitlar
                    Dim c = view.Columns.Cast(Of DevExpress.XtraGrid.Columns.GridColumn)().FirstOrDefault(Function(k) Anahtar(k.Name, k.FieldName) = p(0))
                    If c Is Nothing Then Continue For
                    c.Width = CInt(p(3))
                    c.Visible = CBool(p(1))
                    If c.Visible Then c.VisibleIndex = CInt(p(2))
                Next
            End If
        End Sub
    End Class
End Namespace
