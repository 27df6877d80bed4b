' Stand-in for the DevExpress WinForms library: DevExpress.Utils (appearances, formats, image collections, tool tips).
Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True]
        [False]
        [Default]
    End Enum
    Public Enum HorzAlignment
        [Default]
        Near
        Center
        Far
    End Enum
    ''' <summary>
    ''' Only Default and Wrap exist here; the DevExpress WordWrap enum also has NoWrap.
    ''' </summary>
    Public Enum WordWrap
        [Default]
        Wrap
    End Enum
    ''' <summary>
    ''' Only Default and Top exist here; the DevExpress Locations enum also has Left, Right and
    ''' Bottom.
    ''' </summary>
    Public Enum Locations
        [Default]
        Top
    End Enum
    ''' <summary>
    ''' Only None, Numeric and DateTime exist here; the DevExpress FormatType enum also has Custom.
    ''' </summary>
    Public Enum FormatType
        None
        Numeric
        DateTime
    End Enum

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseImage As Boolean
        Public Property UseTextOptions As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBackColor As Boolean
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
        Public Property WordWrap As WordWrap
    End Class

    Public Class AppearanceObject
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property Font As Font
        Public Property Image As Image
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions
        Public Function Clone() As Object
            Dim a As New AppearanceObject With {.BackColor = BackColor, .ForeColor = ForeColor, .Font = Font, .Image = Image}
            a.Options.UseFont = Options.UseFont : a.Options.UseImage = Options.UseImage
            a.Options.UseTextOptions = Options.UseTextOptions : a.Options.UseForeColor = Options.UseForeColor
            a.Options.UseBackColor = Options.UseBackColor
            a.TextOptions.HAlignment = TextOptions.HAlignment : a.TextOptions.WordWrap = TextOptions.WordWrap
            Return a
        End Function
    End Class

    Public Class SerializableAppearanceObject
        Inherits AppearanceObject
    End Class

    ' Format of displayed values (FormatString applied by String.Format / ToString).
    Public Class FormatInfo
        Public Property FormatString As String = ""
        Public Property FormatType As FormatType
        Public Function GetDisplayText(v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If FormatString = "" OrElse FormatType = FormatType.None OrElse Not TypeOf v Is IFormattable Then Return CStr(v.ToString())
            If FormatString.Contains("{") Then Return String.Format(FormatString, v)
            Return DirectCast(v, IFormattable).ToString(FormatString, Nothing)
        End Function
    End Class

    Public Class KeyShortcut
        ''' <summary>
        ''' The key is dropped here, while the DevExpress KeyShortcut keeps it and exposes it as its
        ''' Key.
        ''' </summary>
        Public Sub New(key As Keys)
        End Sub
    End Class

    ' Serialised image stream of the designer; the stand-in holds no images in it.
    Public Class ImageCollectionStreamer
    End Class

    ' Images of an ImageCollection: setting past the end pads with Nothing.
    Public Class Images
        Implements IEnumerable(Of Image)
        Private ReadOnly list As New List(Of Image)
        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property
        Default Public Property Item(i As Integer) As Image
            Get
                If i < 0 OrElse i >= list.Count Then Return Nothing
                Return list(i)
            End Get
            Set(value As Image)
                While list.Count <= i
                    list.Add(Nothing)
                End While
                list(i) = value
            End Set
        End Property
        ''' <summary>
        ''' Does nothing in this stub, whereas the DevExpress collection stores the name as the key
        ''' of the image at that index.
        ''' </summary>
        Public Sub SetKeyName(i As Integer, name As String)
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of Image) Implements IEnumerable(Of Image).GetEnumerator
            Return list.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class ImageCollection
        Inherits Component
        Implements ISupportInitialize
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public ReadOnly Property Images As New Images
        Public Property ImageSize As Size = New Size(16, 16)
        ''' <summary>
        ''' Assigning a stream fills nothing here, whereas the DevExpress ImageCollection loads its
        ''' Images from the ImageStream it is given.
        ''' </summary>
        Public Property ImageStream As ImageCollectionStreamer
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ToolTipControlInfo
        Public Sub New(obj As Object, text As String)
            [Object] = obj
            Me.Text = text
        End Sub
        Public Property [Object] As Object
        Public Property Text As String
    End Class

    Public Class ToolTipControllerGetActiveObjectInfoEventArgs
        Inherits EventArgs
        Public Property SelectedControl As Control
        Public Property ControlMousePosition As Point
        Public Property Info As ToolTipControlInfo
    End Class

    ' Shows a hint at the mouse (a WinForms ToolTip on the control under the mouse).
    Public Class ToolTipController
        Inherits Component
        Private tip As ToolTip
        Private tipControl As Control
        Private lastText As String
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public Property AutoPopDelay As Integer = 5000
        Public Property ReshowDelay As Integer = 100
        Public Event GetActiveObjectInfo(sender As Object, e As ToolTipControllerGetActiveObjectInfoEventArgs)

        Public Sub ShowHint(info As ToolTipControlInfo)
            If info Is Nothing OrElse String.IsNullOrEmpty(info.Text) Then HideHint() : Return
            Dim pos As Point = Control.MousePosition
            Dim c As Control = Form.ActiveForm
            For Each f As Form In Application.OpenForms
                If f.Visible AndAlso f.Bounds.Contains(pos) Then c = f
            Next
            If c Is Nothing Then Return
            Do ' deepest control under the mouse
                Dim ch As Control = c.GetChildAtPoint(c.PointToClient(pos), GetChildAtPointSkip.Invisible)
                If ch Is Nothing Then Exit Do
                c = ch
            Loop
            If tip IsNot Nothing AndAlso tipControl Is c AndAlso lastText = info.Text Then Return
            HideHint()
            tip = New ToolTip With {.AutoPopDelay = AutoPopDelay, .ReshowDelay = ReshowDelay}
            tipControl = c : lastText = info.Text
            Dim p As Point = c.PointToClient(pos)
            tip.Show(info.Text, c, p.X + 12, p.Y + 16, AutoPopDelay)
        End Sub

        Public Sub HideHint()
            If tip Is Nothing Then Return
            Try
                tip.Hide(tipControl)
            Catch
            End Try
            tip.Dispose()
            tip = Nothing : tipControl = Nothing : lastText = Nothing
        End Sub
    End Class
End Namespace
