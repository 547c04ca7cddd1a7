''' <summary>
''' Binds the object passed to the constructor as g1's data source and gives g1 light-steel-blue
''' headers with black borders when its layout initializes. Each color picked in cp1 is copied onto
''' the borders of g1, b1 and cp1, and clicking b1 prints g1.
''' </summary>
Public Class cytevik_visualdatasource

    Public Sub New(ByVal ds2 As Object)

        ' Cet appel de méthode est requis par le concepteur Windows Form.
        InitializeComponent()
        ' This must come after InitializeComponent, which creates g1.
        g1.DataSource = ds2

    End Sub

    Private Sub cp1_ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cp1.ColorChanged
        g1.DisplayLayout.Appearance.BorderColor = Me.cp1.Color
        b1.Appearance.BorderColor = Me.cp1.Color
        cp1.Appearance.BorderColor = Me.cp1.Color
    End Sub

    Private Sub g1_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles g1.InitializeLayout

        g1.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        g1.DisplayLayout.Override.HeaderAppearance.BackColor = Color.LightSteelBlue
        g1.DisplayLayout.Override.HeaderAppearance.BackColor2 = Color.LightSteelBlue
        g1.DisplayLayout.Override.HeaderAppearance.BorderColor = Color.Black
    End Sub


    Private Sub b1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b1.Click
        g1.Print()
    End Sub
End Class
