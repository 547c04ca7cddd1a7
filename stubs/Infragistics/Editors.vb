' Stand-in for the Infragistics editors, button and progress bar (not served by any registry):
' plain WinForms controls with the members that excelEngine uses.
Namespace Infragistics.Win.UltraWinEditors

    ''' <summary>
    ''' A drop-down list. Value is the data value of the selected item: the item's DataValue, or
    ''' the ValueMember of a bound row.
    ''' </summary>
    Public Class UltraComboEditor
        Inherits ComboBox
        Implements ISupportInitialize

        Public Event ValueChanged As EventHandler

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            Items = New ValueListItemsCollection(MyBase.Items)
        End Sub

        Public Shadows ReadOnly Property Items As ValueListItemsCollection
        Public Property SyncWithCurrencyManager As Boolean

        Public Property Value As Object
            Get
                If SelectedIndex = -1 Then Return Nothing
                Return valeurDe(SelectedItem)
            End Get
            Set(ByVal valeur As Object)
                For i As Integer = 0 To MyBase.Items.Count - 1
                    If Object.Equals(valeurDe(MyBase.Items(i)), valeur) Then
                        SelectedIndex = i
                        Return
                    End If
                Next
                SelectedIndex = -1
            End Set
        End Property

        Private Function valeurDe(ByVal item As Object) As Object
            If TypeOf item Is ValueListItem Then Return DirectCast(item, ValueListItem).DataValue
            Return FilterItemOnProperty(item, ValueMember)
        End Function

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraTextEditor
        Inherits TextBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraCheckEditor
        Inherits CheckBox
    End Class

    ''' <summary>
    ''' A button showing its Color; a click opens the colour dialog.
    ''' </summary>
    Public Class UltraColorPicker
        Inherits Button
        Implements ISupportInitialize

        Private _color As Color
        Public Event ColorChanged As EventHandler

        ''' <summary>
        ''' Appearance, UseFlatMode and UseOsThemes are only stored; unlike in Infragistics, the
        ''' picker's look does not follow them.
        ''' </summary>
        Public ReadOnly Property Appearance As New Appearance
        Public Property UseFlatMode As DefaultableBoolean
        Public Property UseOsThemes As DefaultableBoolean

        Public Property Color As Color
            Get
                Return _color
            End Get
            Set(ByVal valeur As Color)
                If valeur = _color Then Return
                _color = valeur
                BackColor = valeur
                RaiseEvent ColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Using dialogue As New ColorDialog With {.Color = _color}
                If dialogue.ShowDialog(FindForm()) = DialogResult.OK Then Color = dialogue.Color
            End Using
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.Misc

    Public Class UltraButton
        Inherits Button

        ''' <summary>
        ''' As on the colour picker, these three settings are only stored and leave the button's
        ''' look unchanged, unlike the Infragistics button.
        ''' </summary>
        Public ReadOnly Property Appearance As New Appearance
        Public Property UseFlatMode As DefaultableBoolean
        Public Property UseOsThemes As DefaultableBoolean
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinProgressBar

    Public Enum ProgressBarStyle
        Segmented
    End Enum

    Public Class UltraProgressBar
        Inherits System.Windows.Forms.ProgressBar

        ''' <summary>
        ''' These four settings are only stored on a plain WinForms ProgressBar, so no appearance,
        ''' segmented style or progress text is drawn, unlike the Infragistics bar.
        ''' </summary>
        Public Property Appearance As Appearance
        Public Property FillAppearance As Appearance
        Public Shadows Property Style As ProgressBarStyle
        Public Property TextVisible As Boolean
    End Class

End Namespace
