' Stand-in for the DevExpress WinForms library: DevExpress.XtraEditors.Repository and .Controls (editor settings).
Namespace DevExpress.XtraEditors.Controls

    Public Enum BorderStyles
        [Default]
        HotFlat
    End Enum
    Public Enum ButtonPredefines
        Combo
    End Enum
    Public Enum CheckStyles
        Standard
        Style16
    End Enum
    Public Enum EditValueChangedFiringMode
        [Default]
        Buffered
    End Enum

    Public Class EditorButton
        ''' <summary>
        ''' Both constructors ignore every argument, so the button keeps no kind, caption or other
        ''' setting, while DevExpress's EditorButton stores them as properties.
        ''' </summary>
        Public Sub New(kind As ButtonPredefines)
        End Sub
        Public Sub New(kind As ButtonPredefines, caption As String, width As Integer, enabled As Boolean, visible As Boolean,
                       isLeft As Boolean, imageLocation As DevExpress.XtraEditors.ImageLocation, image As Image,
                       shortcut As DevExpress.Utils.KeyShortcut, appearance As DevExpress.Utils.AppearanceObject,
                       toolTip As String, tag As Object, superTip As Object, enableImageTransparency As Boolean)
        End Sub
    End Class

    Public Class EditorButtonCollection
        Inherits List(Of EditorButton)
    End Class

    Public Class ImageComboBoxItem
        ''' <summary>
        ''' imageIndex is dropped here, while DevExpress's ImageComboBoxItem keeps it as ImageIndex
        ''' to show an image beside the description.
        ''' </summary>
        Public Sub New(description As String, value As Object, imageIndex As Integer)
            Me.Description = description : Me.Value = value
        End Sub
        Public Property Description As String
        Public Property Value As Object
    End Class

    Public Class ImageComboBoxItemCollection
        Inherits List(Of ImageComboBoxItem)
    End Class

    Public Class ComboBoxItemCollection
        Inherits List(Of Object)
    End Class

    Public Class ClosedEventArgs
        Inherits EventArgs
    End Class
    Public Delegate Sub ClosedEventHandler(sender As Object, e As ClosedEventArgs)

End Namespace

Namespace DevExpress.XtraEditors.Repository

    Public Class MaskProperties
        Public Property EditMask As String = ""
        Public Property IgnoreMaskBlank As Boolean = True
        Public Property ShowPlaceHolders As Boolean = True
    End Class

    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize
        Public Property Name As String
        Public Property AutoHeight As Boolean = True
        Public ReadOnly Property Buttons As New DevExpress.XtraEditors.Controls.EditorButtonCollection
        Public ReadOnly Property DisplayFormat As New DevExpress.Utils.FormatInfo
        Public ReadOnly Property EditFormat As New DevExpress.Utils.FormatInfo
        ''' <summary>
        ''' Empty in this stub, while DevExpress's RepositoryItem holds back its change
        ''' notifications between BeginInit and EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Public ReadOnly Property Mask As New MaskProperties
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemTextEdit
        Public Property CalendarTimeEditing As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
        Public ReadOnly Property CalendarTimeProperties As New RepositoryItem
        Public Property ShowWeekNumbers As Boolean
        ' Raised when the editor's popup (the calendar) closes.
        Public Event Closed As DevExpress.XtraEditors.Controls.ClosedEventHandler
        Friend Sub RaiseClosed(sender As Object)
            RaiseEvent Closed(sender, New DevExpress.XtraEditors.Controls.ClosedEventArgs)
        End Sub
    End Class

    Public Class RepositoryItemSpinEdit
        Inherits RepositoryItemTextEdit
        Public Property MaxValue As Decimal
        Public Property MinValue As Decimal
        Public Property IsFloatValue As Boolean = True
        Public Property EditValueChangedFiringMode As DevExpress.XtraEditors.Controls.EditValueChangedFiringMode
        Public Event ValueChanged As EventHandler
        Friend Sub RaiseValueChanged(sender As Object, e As EventArgs)
            RaiseEvent ValueChanged(sender, e)
        End Sub
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemTextEdit
        Public ReadOnly Property Items As New DevExpress.XtraEditors.Controls.ComboBoxItemCollection
        Public Property Sorted As Boolean
        Public Property DropDownRows As Integer = 7
    End Class

    Public Class RepositoryItemImageComboBox
        Inherits RepositoryItemTextEdit
        Public ReadOnly Property Items As New DevExpress.XtraEditors.Controls.ImageComboBoxItemCollection
        Public Property ImmediatePopup As Boolean
        Public Property SmallImages As Object
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Public Property Caption As String
        Public Property CheckStyle As DevExpress.XtraEditors.Controls.CheckStyles
        Public Property PictureChecked As Image
        Public Property PictureGrayed As Image
        Public Property PictureUnchecked As Image
    End Class

    Public Class RepositoryItemMemoExEdit
        Inherits RepositoryItemTextEdit
        Public Property Images As Object
    End Class

    Public Class RepositoryItemCollection
        Inherits List(Of RepositoryItem)
    End Class
End Namespace
