<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class progressBar
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pb As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label


    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(progressBar))
        Me.pb = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'pb
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.FontData.BoldAsString = "True"
        Me.pb.Appearance = Appearance1
        Appearance2.BackColor = System.Drawing.Color.RoyalBlue
        Appearance2.BackColor2 = System.Drawing.Color.Navy
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.pb.FillAppearance = Appearance2
        Me.pb.Location = New System.Drawing.Point(4, 4)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(470, 24)
        Me.pb.Style = Infragistics.Win.UltraWinProgressBar.ProgressBarStyle.Segmented
        Me.pb.TabIndex = 0
        Me.pb.Text = "[Percent]"
        Me.pb.TextVisible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(176, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(142, 22)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'progressBar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(480, 55)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pb)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "progressBar"
        Me.Opacity = 0.9
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "progressBar"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
