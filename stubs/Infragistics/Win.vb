' Stand-in for Infragistics.Win (not served by any registry): the appearance objects and
' enumerations that excelEngine sets. They only hold what is set; nothing draws them.
Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [False]
        [True]
    End Enum

    Public Enum UIElementBorderStyle
        Solid
        Dotted
    End Enum

    Public Enum GradientStyle
        Horizontal
        Vertical
    End Enum

    Public Enum GradientAlignment
        Element
    End Enum

    Public Enum HeaderStyle
        Standard
        WindowsXPCommand
    End Enum

    Public Enum TextTrimming
        EllipsisCharacter
        Word
    End Enum

    Public Class FontData
        Public Property BoldAsString As String
    End Class

    Public Class Appearance
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property BackGradientAlignment As GradientAlignment
        Public Property BackGradientStyle As GradientStyle
        Public Property BorderColor As Color
        Public Property ForeColor As Color
        Public Property TextHAlignAsString As String
        Public Property TextTrimming As TextTrimming
        Public ReadOnly Property FontData As New FontData
    End Class

    ''' <summary>
    ''' One entry of an UltraComboEditor: the value it stands for and the text it shows.
    ''' </summary>
    Public Class ValueListItem
        Public Sub New(ByVal dataValue As Object, ByVal displayText As String)
            Me.DataValue = dataValue
            Me.DisplayText = displayText
        End Sub
        Public Property DataValue As Object
        Public Property DisplayText As String
        Public Overrides Function ToString() As String
            Return DisplayText
        End Function
    End Class

    Public Class ValueListItemsCollection
        Private ReadOnly liste As ComboBox.ObjectCollection
        Friend Sub New(ByVal liste As ComboBox.ObjectCollection)
            Me.liste = liste
        End Sub
        Public Function Add(ByVal dataValue As Object, ByVal displayText As String) As ValueListItem
            Dim item As New ValueListItem(dataValue, displayText)
            liste.Add(item)
            Return item
        End Function
    End Class

End Namespace
