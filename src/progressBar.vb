''' <summary>
''' Shows a progress form whose p_valeur_min, p_valeur_max and p_titre must be set before it loads,
''' since Load copies them into the bar. Each actualiser call advances by one step, shows the
''' percentage, and closes the form on reaching the maximum. For example, with 0 to 4, one call
''' shows 25 %. DoEvents repaints the form while the caller's loop keeps running. The maximum must
''' exceed the minimum.
''' </summary>
Public Class progressBar

    Private valeur_min As Integer
    Private valeur_max As Integer
    Private titre As String

    Public Property p_valeur_min() As Integer
        Get
            Return valeur_min
        End Get
        Set(ByVal Value As Integer)
            valeur_min = Value
        End Set
    End Property

    Public Property p_valeur_max() As Integer
        Get
            Return valeur_max
        End Get
        Set(ByVal Value As Integer)
            valeur_max = Value
        End Set
    End Property

    Public Property p_titre() As String
        Get
            Return titre
        End Get
        Set(ByVal Value As String)
            titre = Value
        End Set
    End Property

    Private Sub progressBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.pb.Minimum = valeur_min
        Me.pb.Value = valeur_min
        Me.pb.Maximum = valeur_max
        Me.Text = titre
        Me.Label1.Text = CInt(((Me.pb.Value - Me.pb.Minimum) / (Me.pb.Maximum - Me.pb.Minimum)) * 100) & " %"

    End Sub

    Public Sub actualiser()

        Me.pb.Value += 1

        Me.Label1.Text = CInt(((Me.pb.Value - Me.pb.Minimum) / (Me.pb.Maximum - Me.pb.Minimum)) * 100) & " %"

        If Me.pb.Value = Me.pb.Maximum Then
            Me.Visible = False
            Me.Close()
        End If

        System.Windows.Forms.Application.DoEvents()

    End Sub

End Class
