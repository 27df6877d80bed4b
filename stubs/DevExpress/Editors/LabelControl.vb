' Stand-in for the DevExpress WinForms library: DevExpress.XtraEditors root types (LabelControl, LabelAutoSizeMode, ImageLocation).
Imports DevExpress.Utils

Namespace DevExpress.XtraEditors

    Public Enum LabelAutoSizeMode
        [Default]
        Horizontal
    End Enum

    Public Enum ImageLocation
        [Default]
        MiddleCenter
    End Enum

    ' A Label drawn with its Appearance (colours, font, horizontal alignment); ToolTip/ToolTipTitle show as a tooltip.
    Public Class LabelControl
        Inherits Label
        Private _tip As ToolTip
        Private _toolTip As String = ""
        Private _toolTipTitle As String = ""

        Public ReadOnly Property Appearance As New AppearanceObject
        Public Property AutoSizeMode As LabelAutoSizeMode
        ''' <summary>
        ''' Stored only: OnPaint draws no border, while DevExpress's LabelControl draws the chosen
        ''' border style.
        ''' </summary>
        Public Shadows Property BorderStyle As DevExpress.XtraEditors.Controls.BorderStyles

        Public Property ToolTip As String
            Get
                Return _toolTip
            End Get
            Set(value As String)
                _toolTip = If(value, "")
                UpdateTip()
            End Set
        End Property

        Public Property ToolTipTitle As String
            Get
                Return _toolTipTitle
            End Get
            Set(value As String)
                _toolTipTitle = If(value, "")
                UpdateTip()
            End Set
        End Property

        Private Sub UpdateTip()
            If _tip Is Nothing Then _tip = New ToolTip With {.ShowAlways = True}
            _tip.ToolTipTitle = _toolTipTitle
            _tip.SetToolTip(Me, _toolTip)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim back As Color = If(Appearance.BackColor.IsEmpty, BackColor, Appearance.BackColor)
            Dim fore As Color = If(Appearance.ForeColor.IsEmpty, ForeColor, Appearance.ForeColor)
            Using b As New SolidBrush(back)
                e.Graphics.FillRectangle(b, ClientRectangle)
            End Using
            ' Always one line, centred vertically: the appearance's vertical alignment and word
            ' wrap, which DevExpress honours, are not read here.
            Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine
            Select Case Appearance.TextOptions.HAlignment
                Case HorzAlignment.Center : flags = flags Or TextFormatFlags.HorizontalCenter
                Case HorzAlignment.Far : flags = flags Or TextFormatFlags.Right
            End Select
            Dim r As New Rectangle(Padding.Left, Padding.Top, ClientSize.Width - Padding.Horizontal, ClientSize.Height - Padding.Vertical)
            TextRenderer.DrawText(e.Graphics, Text, If(Appearance.Font, Font), r, fore, flags)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _tip IsNot Nothing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
