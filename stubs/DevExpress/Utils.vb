' Stand-in for DevExpress (not served by any registry here): shared option types, formats and appearances.
Namespace DevExpress.Utils
    ''' <summary>
    ''' This stub declares Default first, so Default is 0, True is 1 and False is 2. In DevExpress,
    ''' True is 0, False is 1 and Default is 2.
    ''' </summary>
    Public Enum DefaultBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum FormatType
        None
        Numeric
        DateTime
        Custom
    End Enum

    ''' <summary>
    ''' Near and Center are missing in this stub, so Far is 1 here. In DevExpress, HorzAlignment is
    ''' Default, Near, Center, Far, so Far is 3.
    ''' </summary>
    Public Enum HorzAlignment
        [Default]
        Far
    End Enum

    Public Enum ToolTipAnchor
        [Default]
    End Enum

    ''' <summary>A display format; raises Changed so the owner can repaint.</summary>
    Public Class FormatInfo
        Private tip As FormatType
        Private bicim As String = ""
        Public Event Changed As EventHandler

        Public Property FormatType As FormatType
            Get
                Return tip
            End Get
            Set(value As FormatType)
                tip = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property FormatString As String
            Get
                Return bicim
            End Get
            Set(value As String)
                bicim = If(value, "")
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>The format as a .NET format string for a cell style ("" when none applies).</summary>
        Friend ReadOnly Property NetBicim As String
            Get
                Return If(tip = FormatType.None, "", bicim)
            End Get
        End Property

        Public Function GetDisplayText(value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            If NetBicim <> "" AndAlso TypeOf value Is IFormattable Then
                Try
                    Return DirectCast(value, IFormattable).ToString(bicim, Nothing)
                Catch ex As FormatException
                End Try
            End If
            Return value.ToString()
        End Function
    End Class

    Public Class KeyShortcut
        Public Sub New(key As Keys)
            Me.Key = key
        End Sub

        Public ReadOnly Property Key As Keys
    End Class

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBorderColor As Boolean
    End Class

    Public Class AppearanceObject
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public Property BorderColor As Color
        Public ReadOnly Property Options As New AppearanceOptions
    End Class

    Public Class SerializableAppearanceObject
        Inherits AppearanceObject
    End Class

    Public Class ImageOptions
        Public Property Image As Image
        Public Property LargeImage As Image
    End Class
End Namespace

Namespace DevExpress.Data
    Public Enum SummaryItemType
        Sum
        Count
    End Enum
End Namespace
