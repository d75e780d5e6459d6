<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PrisavelFormPrincipal
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ListaDeSoftwares = New System.Windows.Forms.ListView()
        Me.ListaDeCategorias = New System.Windows.Forms.ListBox()
        Me.Apps = New System.Windows.Forms.ListView()
        Me.SuspendLayout()
        '
        'ListaDeSoftwares
        '
        Me.ListaDeSoftwares.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListaDeSoftwares.View = System.Windows.Forms.View.Details
        Me.ListaDeSoftwares.Columns.Add("Categoria", 110)
        Me.ListaDeSoftwares.Columns.Add("Nome", 180)
        Me.ListaDeSoftwares.Columns.Add("Link", 240)
        Me.ListaDeSoftwares.Columns.Add("Pacote", 180)
        '
        'ListaDeCategorias
        '
        Me.ListaDeCategorias.Dock = System.Windows.Forms.DockStyle.Left
        Me.ListaDeCategorias.Width = 150
        '
        'Apps
        '
        Me.Apps.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Apps.Height = 140
        Me.Apps.View = System.Windows.Forms.View.Details
        Me.Apps.Columns.Add("Pacote", 180)
        Me.Apps.Columns.Add("Situação", 120)
        Me.Apps.Columns.Add("", 120)
        Me.Apps.Columns.Add("", 120)
        '
        'PrisavelFormPrincipal
        '
        Me.ClientSize = New System.Drawing.Size(880, 560)
        Me.Controls.Add(Me.ListaDeSoftwares)
        Me.Controls.Add(Me.ListaDeCategorias)
        Me.Controls.Add(Me.Apps)
        Me.Text = "Prisavel"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents ListaDeSoftwares As ListView
    Friend WithEvents ListaDeCategorias As ListBox
End Class
