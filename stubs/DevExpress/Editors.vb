' Stand-in for DevExpress (not served by any registry here): the editors, labels, panels and buttons on Windows Forms.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors
    Public Enum ImageAlignToText
        None = 0
        TopCenter = 8
    End Enum

    Public Class LabelControl
        Inherits Label

        Public Sub New()
            AutoSize = True
        End Sub
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize
        Private kenar As BorderStyles

        Public Sub New()
            MyBase.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        End Sub

        ''' <summary>
        ''' Appearance is stored but never applied, unlike DevExpress, whose panel paints with its
        ''' back color, font and other appearance settings.
        ''' </summary>
        Public ReadOnly Property Appearance As New AppearanceObject

        Public Shadows Property BorderStyle As BorderStyles
            Get
                Return kenar
            End Get
            Set(value As BorderStyles)
                kenar = value
                MyBase.BorderStyle = If(value = BorderStyles.NoBorder, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A panel with its caption drawn in a band at the top; docked children start below the band.</summary>
    Public Class GroupControl
        Inherits Panel
        Implements ISupportInitialize

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        ''' <summary>
        ''' The caption image is never drawn, because OnPaint shows only the text, while DevExpress
        ''' draws the image in the caption.
        ''' </summary>
        Public ReadOnly Property CaptionImageOptions As New ImageOptions

        Protected Overrides ReadOnly Property DefaultPadding As Padding
            Get
                Return New Padding(2, 23, 2, 2)
            End Get
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim bant As New Rectangle(0, 0, Width - 1, 21)
            e.Graphics.FillRectangle(SystemBrushes.ControlLight, bant)
            e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1)
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, 21, Width - 1, 21)
            Using kalin As New Font(Font, FontStyle.Bold)
                TextRenderer.DrawText(e.Graphics, Text, kalin, New Rectangle(6, 0, Width - 12, 21), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End Using
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SimpleButtonImageOptions
        Inherits ImageOptions
        Public Property ImageToTextAlignment As ImageAlignToText
    End Class

    Public Class SimpleButton
        Inherits Button
        ''' <summary>
        ''' These options never reach the button, so no image is shown, unlike the DevExpress
        ''' SimpleButton, which draws ImageOptions.Image aligned as set.
        ''' </summary>
        Public ReadOnly Property ImageOptions As New SimpleButtonImageOptions
    End Class

    ''' <summary>Base of the editors: one inner Windows Forms control whose keys and text changes are raised as the editor's own.</summary>
    Public Class BaseEdit
        Inherits Control
        Protected ReadOnly Editor As Control
        Private ReadOnly ozellik As RepositoryItem

        Protected Friend Sub New(ozellik As RepositoryItem, editor As Control)
            Me.ozellik = ozellik
            Me.Editor = editor
            editor.Dock = DockStyle.Fill
            Controls.Add(editor)
            AddHandler editor.KeyDown, Sub(s, e) OnKeyDown(e)
            ' As on Windows, a key pressed with Ctrl (not AltGr) types no printable character.
            AddHandler editor.KeyPress, Sub(s, e) If (ModifierKeys And (Keys.Control Or Keys.Alt)) = Keys.Control AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
            AddHandler editor.TextChanged, Sub(s, e) If Not ozellik.IsLoading Then OnTextChanged(e)
            AddHandler ozellik.PropertiesChanged, Sub(s, e) Uygula()
            Size = New Size(100, 20)
        End Sub

        ''' <summary>Moves focus to the next control when Enter is pressed.</summary>
        Public Property EnterMoveNextControl As Boolean

        Protected ReadOnly Property Ozellikler As RepositoryItem
            Get
                Return ozellik
            End Get
        End Property

        ''' <summary>Applies the property set to the inner control.</summary>
        Protected Overridable Sub Uygula()
        End Sub

        Public Overrides Property Text As String
            Get
                Return If(Editor Is Nothing, MyBase.Text, Editor.Text)
            End Get
            Set(value As String)
                If Editor Is Nothing Then MyBase.Text = value Else Editor.Text = value
            End Set
        End Property

        Public Overridable Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString())
            End Set
        End Property

        Public Shadows Function Focus() As Boolean
            Return Editor.Focus()
        End Function

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Editor.Focus()
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If Not e.Handled AndAlso EnterMoveNextControl AndAlso e.KeyData = Keys.Enter Then
                Dim f = FindForm()
                If f IsNot Nothing Then f.SelectNextControl(Editor, True, True, True, True)
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub
    End Class

    Public Class TextEdit
        Inherits BaseEdit

        Public Sub New()
            MyBase.New(New RepositoryItemTextEdit, New TextBox)
        End Sub

        Protected Friend Sub New(ozellik As RepositoryItemTextEdit, editor As Control)
            MyBase.New(ozellik, editor)
        End Sub

        Public ReadOnly Property Properties As RepositoryItemTextEdit
            Get
                Return DirectCast(Ozellikler, RepositoryItemTextEdit)
            End Get
        End Property

        Protected Overrides Sub Uygula()
            Dim kutu = TryCast(Editor, TextBox)
            ' A MaxLength of 0 or less falls back to the text box's 32767-character limit, whereas
            ' in DevExpress 0 means no limit.
            If kutu IsNot Nothing Then kutu.MaxLength = If(Properties.MaxLength > 0, Properties.MaxLength, 32767)
        End Sub
    End Class

    ''' <summary>A text box with its editor buttons on the right; a click or the button's shortcut raises ButtonClick.</summary>
    Public Class ButtonEdit
        Inherits TextEdit
        Private ReadOnly dugmeler As New List(Of Button)
        Public Event ButtonClick As ButtonPressedEventHandler

        Public Sub New()
            Me.New(New RepositoryItemButtonEdit, New TextBox)
        End Sub

        Protected Friend Sub New(ozellik As RepositoryItemButtonEdit, editor As Control)
            MyBase.New(ozellik, editor)
            Uygula()
        End Sub

        Public Shadows ReadOnly Property Properties As RepositoryItemButtonEdit
            Get
                Return DirectCast(Ozellikler, RepositoryItemButtonEdit)
            End Get
        End Property

        Protected Overrides Sub Uygula()
            MyBase.Uygula()
            Dim kutu = TryCast(Editor, TextBox)
            If kutu IsNot Nothing Then kutu.ReadOnly = Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            For Each b In dugmeler
                Controls.Remove(b)
                b.Dispose()
            Next
            dugmeler.Clear()
            For Each eb In Properties.Buttons
                If Not DugmeGoster(eb) Then Continue For
                Dim dugme = eb
                Dim b As New Button With {.Text = If(AcilirDugme(eb), "▼", eb.Gorunum), .Width = If(eb.Width > 0, eb.Width, 22), .Dock = DockStyle.Right,
                    .TabStop = False, .Enabled = eb.Enabled, .Padding = Padding.Empty, .FlatStyle = FlatStyle.System}
                AddHandler b.Click, Sub() PerformClick(dugme)
                dugmeler.Add(b)
                Controls.Add(b)
            Next
        End Sub

        Protected Overridable Function DugmeGoster(button As EditorButton) As Boolean
            Return button.Visible
        End Function

        ''' <summary>True for the button that opens a pop-up editor's list (its first button).</summary>
        Protected Overridable Function AcilirDugme(button As EditorButton) As Boolean
            Return False
        End Function

        ''' <summary>Clicks the given editor button as the user would.</summary>
        Public Sub PerformClick(button As EditorButton)
            If button IsNot Nothing AndAlso Not button.Enabled Then Return
            DugmeTiklandi(button)
        End Sub

        Protected Overridable Sub DugmeTiklandi(button As EditorButton)
            RaiseEvent ButtonClick(Me, New ButtonPressedEventArgs(button))
            Properties.TiklamaBildir(Me, button)
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            For Each eb In Properties.Buttons
                If eb.Shortcut IsNot Nothing AndAlso eb.Shortcut.Key = e.KeyData Then
                    PerformClick(eb)
                    e.Handled = True
                    Return
                End If
            Next
            MyBase.OnKeyDown(e)
        End Sub
    End Class

    ''' <summary>Holds a date (EditValue is a Date or Nothing); the first button opens a calendar.</summary>
    Public Class DateEdit
        Inherits ButtonEdit
        Private acilir As ToolStripDropDown
        Private takvim As MonthCalendar

        Public Sub New()
            MyBase.New(New RepositoryItemDateEdit, New TextBox)
        End Sub

        Public Shadows ReadOnly Property Properties As RepositoryItemDateEdit
            Get
                Return DirectCast(Ozellikler, RepositoryItemDateEdit)
            End Get
        End Property

        Public Overrides Property EditValue As Object
            Get
                Dim t As Date
                ' Text that is not a date reads back as Nothing, and since the setter writes only
                ' the short date, a time of day is lost; DevExpress keeps the assigned value in
                ' EditValue.
                If Date.TryParse(Text, t) Then Return t
                Return Nothing
            End Get
            Set(value As Object)
                If value Is Nothing OrElse IsDBNull(value) OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                    Text = ""
                Else
                    Text = CDate(value).ToShortDateString()
                End If
            End Set
        End Property

        Protected Overrides Function AcilirDugme(button As EditorButton) As Boolean
            Return button IsNot Nothing AndAlso Properties.Buttons.IndexOf(button) = 0
        End Function

        Protected Overrides Sub OnLeave(e As EventArgs)
            MyBase.OnLeave(e)
            EditValue = EditValue
        End Sub

        Protected Overrides Sub DugmeTiklandi(button As EditorButton)
            MyBase.DugmeTiklandi(button)
            If Not AcilirDugme(button) Then Return
            If acilir Is Nothing Then
                takvim = New MonthCalendar With {.MaxSelectionCount = 1}
                acilir = New ToolStripDropDown With {.Padding = Padding.Empty}
                acilir.Items.Add(New ToolStripControlHost(takvim) With {.Margin = Padding.Empty, .Padding = Padding.Empty})
                AddHandler takvim.DateSelected, Sub(s, e)
                                                    EditValue = e.Start
                                                    acilir.Close()
                                                End Sub
            End If
            If TypeOf EditValue Is Date Then takvim.SetDate(CDate(EditValue))
            acilir.Show(Me, New Point(0, Height))
        End Sub
    End Class

    ''' <summary>A drop-down list of the DataSource rows showing DisplayMember; EditValue is the ValueMember of the chosen row.</summary>
    Public Class LookUpEdit
        Inherits ButtonEdit

        Private Class Satir
            Public ReadOnly Row As DataRowView
            Private ReadOnly metin As String

            Public Sub New(row As DataRowView, metin As String)
                Me.Row = row
                Me.metin = metin
            End Sub

            Public Overrides Function ToString() As String
                Return metin
            End Function
        End Class

        Public Sub New()
            MyBase.New(New RepositoryItemLookUpEdit, New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .DrawMode = DrawMode.OwnerDrawFixed})
            AddHandler Liste.DrawItem, AddressOf SatirCiz
        End Sub

        Public Shadows ReadOnly Property Properties As RepositoryItemLookUpEdit
            Get
                Return DirectCast(Ozellikler, RepositoryItemLookUpEdit)
            End Get
        End Property

        Private ReadOnly Property Liste As ComboBox
            Get
                Return DirectCast(Editor, ComboBox)
            End Get
        End Property

        Private ReadOnly Property Secili As DataRowView
            Get
                Dim s = TryCast(Liste.SelectedItem, Satir)
                Return If(s Is Nothing, Nothing, s.Row)
            End Get
        End Property

        Protected Overrides Sub Uygula()
            MyBase.Uygula()
            If Liste Is Nothing Then Return
            Dim onceki = EditValue
            Liste.Items.Clear()
            Dim kaynak = Properties.DataSource
            ' Only a DataTable or DataView is read, and any other DataSource leaves the list
            ' empty, unlike DevExpress, which also binds lists and other bindable sources.
            Dim gorunum As DataView = If(TypeOf kaynak Is DataTable, DirectCast(kaynak, DataTable).DefaultView, TryCast(kaynak, DataView))
            If gorunum IsNot Nothing Then
                Dim alan = Properties.DisplayMember
                For Each r As DataRowView In gorunum
                    Dim metin = If(String.IsNullOrEmpty(alan) OrElse Not gorunum.Table.Columns.Contains(alan), Convert.ToString(r(0)), Convert.ToString(r(alan)))
                    Liste.Items.Add(New Satir(r, metin))
                Next
            End If
            EditValue = onceki
            Liste.Invalidate()
        End Sub

        Private Sub SatirCiz(sender As Object, e As DrawItemEventArgs)
            e.DrawBackground()
            Dim bos = e.Index < 0
            Dim metin = If(bos, Properties.NullText, Liste.Items(e.Index).ToString())
            Dim renk = If(bos, SystemColors.GrayText, If((e.State And DrawItemState.Selected) <> 0, SystemColors.HighlightText, e.ForeColor))
            TextRenderer.DrawText(e.Graphics, metin, e.Font, e.Bounds, renk, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
        End Sub

        Public Overrides Property EditValue As Object
            Get
                Dim r = Secili
                If r Is Nothing Then Return Nothing
                Dim alan = Properties.ValueMember
                Return If(String.IsNullOrEmpty(alan), r, r(alan))
            End Get
            Set(value As Object)
                Dim bulunan = -1
                If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                    Dim alan = Properties.ValueMember
                    For i = 0 To Liste.Items.Count - 1
                        Dim r = DirectCast(Liste.Items(i), Satir).Row
                        If Object.Equals(If(String.IsNullOrEmpty(alan), r, r(alan)), value) Then bulunan = i : Exit For
                    Next
                End If
                ' A value with no matching row clears the selection, so EditValue reads back
                ' Nothing, whereas DevExpress keeps the assigned EditValue even when no row
                ' matches.
                Liste.SelectedIndex = bulunan
                Liste.Invalidate()
            End Set
        End Property

        ''' <summary>The value of a field of the chosen row; Nothing when no row is chosen.</summary>
        Public Function GetColumnValue(fieldName As String) As Object
            Dim r = Secili
            If r Is Nothing OrElse Not r.Row.Table.Columns.Contains(fieldName) Then Return Nothing
            Return r(fieldName)
        End Function

        Protected Overrides Sub DugmeTiklandi(button As EditorButton)
            MyBase.DugmeTiklandi(button)
            If AcilirDugme(button) Then Liste.DroppedDown = True
        End Sub

        ''' <summary>The list's own arrow stands for the first button.</summary>
        Protected Overrides Function DugmeGoster(button As EditorButton) As Boolean
            Return button.Visible AndAlso Not AcilirDugme(button)
        End Function

        Protected Overrides Function AcilirDugme(button As EditorButton) As Boolean
            Return button IsNot Nothing AndAlso Properties.Buttons.IndexOf(button) = 0
        End Function
    End Class

    Public Class CheckEdit
        Inherits BaseEdit
        Public Event CheckedChanged As EventHandler

        Public Sub New()
            MyBase.New(New RepositoryItemCheckEdit, New CheckBox)
            AddHandler Kutu.CheckedChanged, Sub(s, e) If Not Properties.IsLoading Then RaiseEvent CheckedChanged(Me, e)
        End Sub

        Public ReadOnly Property Properties As RepositoryItemCheckEdit
            Get
                Return DirectCast(Ozellikler, RepositoryItemCheckEdit)
            End Get
        End Property

        Private ReadOnly Property Kutu As CheckBox
            Get
                Return DirectCast(Editor, CheckBox)
            End Get
        End Property

        Public Property Checked As Boolean
            Get
                Return Kutu.Checked
            End Get
            Set(value As Boolean)
                Kutu.Checked = value
            End Set
        End Property

        Public Overrides Property EditValue As Object
            Get
                Return Checked
            End Get
            Set(value As Object)
                Checked = value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso CBool(value)
            End Set
        End Property

        Protected Overrides Sub Uygula()
            Kutu.Text = Properties.Caption
            Kutu.CheckAlign = If(Properties.GlyphAlignment = HorzAlignment.Far, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        End Sub
    End Class

    ''' <summary>A checked list of items with value and description; CheckMemberChanged is raised whenever a check changes.</summary>
    Public Class CheckedListBoxControl
        Inherits CheckedListBox
        Implements ISupportInitialize
        Private kenar As BorderStyles
        Private dolduruluyor As Boolean
        Public Event CheckMemberChanged As EventHandler

        Public Sub New()
            CheckOnClick = True
            AddHandler Items.Degisti, Sub() Doldur()
        End Sub

        Public Shadows ReadOnly Property Items As New CheckedListBoxItemCollection

        Public ReadOnly Property ItemCount As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Shadows Property BorderStyle As BorderStyles
            Get
                Return kenar
            End Get
            Set(value As BorderStyles)
                kenar = value
                MyBase.BorderStyle = If(value = BorderStyles.NoBorder, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.Fixed3D)
            End Set
        End Property

        Private Sub Doldur()
            dolduruluyor = True
            MyBase.Items.Clear()
            For Each i In Items
                MyBase.Items.Add(i, i.CheckState)
            Next
            dolduruluyor = False
        End Sub

        Protected Overrides Sub OnItemCheck(e As ItemCheckEventArgs)
            If dolduruluyor Then Return
            Dim oge = Items(e.Index)
            If Not oge.Enabled Then e.NewValue = e.CurrentValue
            MyBase.OnItemCheck(e)
            If e.NewValue = e.CurrentValue Then Return
            oge.CheckState = e.NewValue
            RaiseEvent CheckMemberChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
