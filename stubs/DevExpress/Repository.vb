' Stand-in for DevExpress (not served by any registry here): editor buttons, list items and the editors' property sets.
Imports System.Collections.ObjectModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls

Namespace DevExpress.XtraEditors.Controls
    Public Enum ButtonPredefines
        Combo = 0
        Close = 1
        Delete = 2
        Glyph = 3
        Ellipsis = 9
    End Enum

    ''' <summary>
    ''' Only Default and NoBorder are declared in this stub. DevExpress's BorderStyles also has
    ''' members such as Simple, Flat and Style3D.
    ''' </summary>
    Public Enum BorderStyles
        [Default]
        NoBorder
    End Enum

    Public Enum TextEditStyles
        Standard
        DisableTextEditor
    End Enum

    ''' <summary>
    ''' Only Unchecked is declared in this stub. DevExpress's StyleIndeterminate also has Grayed and
    ''' Inactive.
    ''' </summary>
    Public Enum StyleIndeterminate
        Unchecked
    End Enum

    Public Class EditorButtonImageOptions
        Inherits ImageOptions
    End Class

    Public Class EditorButton
        Public Sub New()
            Me.New(ButtonPredefines.Ellipsis)
        End Sub

        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub

        ''' <summary>
        ''' In this stub isLeft, imageOptions, the four appearances, toolTip, tag, superTip and
        ''' toolTipAnchor are accepted but dropped. A DevExpress EditorButton keeps these as
        ''' properties, so they are lost here.
        ''' </summary>
        Public Sub New(kind As ButtonPredefines, caption As String, width As Integer, enabled As Boolean, visible As Boolean, isLeft As Boolean,
                       imageOptions As EditorButtonImageOptions, shortcut As KeyShortcut, appearance As SerializableAppearanceObject,
                       appearanceHovered As SerializableAppearanceObject, appearancePressed As SerializableAppearanceObject,
                       appearanceDisabled As SerializableAppearanceObject, toolTip As String, tag As Object, superTip As Object, toolTipAnchor As ToolTipAnchor)
            Me.Kind = kind
            Me.Caption = caption
            Me.Width = width
            Me.Enabled = enabled
            Me.Visible = visible
            Me.Shortcut = shortcut
        End Sub

        Public Property Kind As ButtonPredefines
        Public Property Caption As String = ""
        Public Property Width As Integer = -1
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property Shortcut As KeyShortcut

        ''' <summary>What the button shows: its caption, else a plain glyph for its kind.</summary>
        Friend ReadOnly Property Gorunum As String
            Get
                If Caption <> "" Then Return Caption
                Select Case Kind
                    Case ButtonPredefines.Combo : Return "▼"
                    Case ButtonPredefines.Close, ButtonPredefines.Delete : Return "✕"
                    Case ButtonPredefines.Glyph : Return "…"
                    Case Else : Return "..."
                End Select
            End Get
        End Property
    End Class

    ''' <summary>A collection that tells its owner when it changes.</summary>
    Public Class DegisenKoleksiyon(Of T)
        Inherits Collection(Of T)
        Public Event Degisti As EventHandler

        Public Sub AddRange(items As IEnumerable(Of T))
            For Each i In items
                Add(i)
            Next
        End Sub

        Protected Sub Bildir()
            RaiseEvent Degisti(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            Bildir()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            Bildir()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As T)
            MyBase.SetItem(index, item)
            Bildir()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Bildir()
        End Sub
    End Class

    Public Class EditorButtonCollection
        Inherits DegisenKoleksiyon(Of EditorButton)
    End Class

    Public Class ButtonPressedEventArgs
        Inherits EventArgs
        Public Sub New(button As EditorButton)
            Me.Button = button
        End Sub

        Public ReadOnly Property Button As EditorButton
    End Class

    Public Delegate Sub ButtonPressedEventHandler(sender As Object, e As ButtonPressedEventArgs)

    Public Class LookUpColumnInfo
        Public Sub New(fieldName As String, caption As String)
            Me.FieldName = fieldName
            Me.Caption = caption
        End Sub

        Public Property FieldName As String
        Public Property Caption As String
    End Class

    Public Class CheckedListBoxItem
        Public Sub New(value As Object, description As String, checkState As CheckState, Optional enabled As Boolean = True)
            Me.Value = value
            Me.Description = description
            Me.CheckState = checkState
            Me.Enabled = enabled
        End Sub

        Public Property Value As Object
        Public Property Description As String
        Public Property CheckState As CheckState
        Public Property Enabled As Boolean

        Public Overrides Function ToString() As String
            Return If(Description, Convert.ToString(Value))
        End Function
    End Class

    Public Class CheckedListBoxItemCollection
        Inherits DegisenKoleksiyon(Of CheckedListBoxItem)

        Public Overloads Function Add(value As Object, description As String, checkState As CheckState, enabled As Boolean) As Integer
            Add(New CheckedListBoxItem(value, description, checkState, enabled))
            Return Count - 1
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Mask
    Public Class MaskProperties
        Public Property UseMaskAsDisplayFormat As Boolean
    End Class

    Public Class MaskSettings
        Private ReadOnly ayarlar As New Dictionary(Of String, Object)

        ''' <summary>
        ''' Settings are only stored under their name here and nothing reads them back. Unlike
        ''' DevExpress, where MaskSettings.Set configures the editor's input mask, no mask is
        ''' applied.
        ''' </summary>
        Public Sub [Set](name As String, value As Object)
            ayarlar(name) = value
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Repository
    ''' <summary>The property set of an editor, or an editor kept for grid columns.</summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize
        Public Event PropertiesChanged As EventHandler

        Public Property Name As String
        Public Property AutoHeight As Boolean = True

        Protected Sub Degisti()
            RaiseEvent PropertiesChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>True between BeginInit and EndInit: the editor raises no change events then.</summary>
        Public ReadOnly Property IsLoading As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _IsLoading = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _IsLoading = False
            Degisti()
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Private uzunluk As Integer

        Public ReadOnly Property DisplayFormat As New FormatInfo
        Public ReadOnly Property Mask As New Mask.MaskProperties
        Public ReadOnly Property MaskSettings As New Mask.MaskSettings

        Public Property MaxLength As Integer
            Get
                Return uzunluk
            End Get
            Set(value As Integer)
                uzunluk = value
                Degisti()
            End Set
        End Property
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit
        Private stil As TextEditStyles
        Public Event ButtonClick As ButtonPressedEventHandler

        Public Sub New()
            AddHandler Buttons.Degisti, Sub() Degisti()
        End Sub

        Public ReadOnly Property Buttons As New EditorButtonCollection

        Public Property TextEditStyle As TextEditStyles
            Get
                Return stil
            End Get
            Set(value As TextEditStyles)
                stil = value
                Degisti()
            End Set
        End Property

        Friend Sub TiklamaBildir(sender As Object, button As EditorButton)
            RaiseEvent ButtonClick(sender, New ButtonPressedEventArgs(button))
        End Sub
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property CalendarTimeProperties As New RepositoryItemButtonEdit
    End Class

    Public Class RepositoryItemLookUpEdit
        Inherits RepositoryItemButtonEdit
        Private kaynak As Object
        Private deger As String
        Private gosterim As String
        Private bosMetin As String = ""

        Public ReadOnly Property Columns As New DegisenKoleksiyon(Of LookUpColumnInfo)

        Public Property DataSource As Object
            Get
                Return kaynak
            End Get
            Set(value As Object)
                kaynak = value
                Degisti()
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return deger
            End Get
            Set(value As String)
                deger = value
                Degisti()
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return gosterim
            End Get
            Set(value As String)
                gosterim = value
                Degisti()
            End Set
        End Property

        Public Property NullText As String
            Get
                Return bosMetin
            End Get
            Set(value As String)
                bosMetin = If(value, "")
                Degisti()
            End Set
        End Property
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Private baslik As String = ""
        Private hiza As HorzAlignment

        Public Property NullStyle As StyleIndeterminate

        Public Property Caption As String
            Get
                Return baslik
            End Get
            Set(value As String)
                baslik = If(value, "")
                Degisti()
            End Set
        End Property

        Public Property GlyphAlignment As HorzAlignment
            Get
                Return hiza
            End Get
            Set(value As HorzAlignment)
                hiza = value
                Degisti()
            End Set
        End Property
    End Class
End Namespace
