<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Beziehungen
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Beziehungen))
        Me.GrpBeziehungen = New System.Windows.Forms.GroupBox()
        Me.C1Beziehungen = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ctxMenuBeziehungen = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InEinemNeuenFensterÖffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EintragInaktivierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EintragBearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecurityObjekteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeziehungenVerschiebenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeziehungenKopierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrpBeziehungen.SuspendLayout()
        CType(Me.C1Beziehungen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxMenuBeziehungen.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpBeziehungen
        '
        Me.GrpBeziehungen.Controls.Add(Me.C1Beziehungen)
        Me.GrpBeziehungen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrpBeziehungen.Location = New System.Drawing.Point(0, 0)
        Me.GrpBeziehungen.Name = "GrpBeziehungen"
        Me.GrpBeziehungen.Size = New System.Drawing.Size(693, 299)
        Me.GrpBeziehungen.TabIndex = 22
        Me.GrpBeziehungen.TabStop = False
        Me.GrpBeziehungen.Text = "Beziehungen"
        '
        'C1Beziehungen
        '
        Me.C1Beziehungen.AllowDrag = True
        Me.C1Beziehungen.AllowDrop = True
        Me.C1Beziehungen.AlternatingRows = True
        Me.C1Beziehungen.ContextMenuStrip = Me.ctxMenuBeziehungen
        Me.C1Beziehungen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1Beziehungen.FetchRowStyles = True
        Me.C1Beziehungen.FilterBar = True
        Me.C1Beziehungen.GroupByCaption = "Drag a column header here to group by that column"
        Me.C1Beziehungen.Images.Add(CType(resources.GetObject("C1Beziehungen.Images"), System.Drawing.Image))
        Me.C1Beziehungen.Location = New System.Drawing.Point(3, 16)
        Me.C1Beziehungen.Name = "C1Beziehungen"
        Me.C1Beziehungen.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.C1Beziehungen.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.C1Beziehungen.PreviewInfo.ZoomFactor = 75.0R
        Me.C1Beziehungen.PrintInfo.PageSettings = CType(resources.GetObject("C1Beziehungen.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.C1Beziehungen.Size = New System.Drawing.Size(687, 280)
        Me.C1Beziehungen.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.ColumnNavigation
        Me.C1Beziehungen.TabIndex = 10
        Me.C1Beziehungen.Text = "C1TrueDBGrid1"
        Me.C1Beziehungen.PropBag = resources.GetString("C1Beziehungen.PropBag")
        '
        'ctxMenuBeziehungen
        '
        Me.ctxMenuBeziehungen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InEinemNeuenFensterÖffnenToolStripMenuItem, Me.EintragInaktivierenToolStripMenuItem, Me.EintragBearbeitenToolStripMenuItem, Me.SecurityObjekteToolStripMenuItem, Me.BeziehungenVerschiebenToolStripMenuItem, Me.BeziehungenKopierenToolStripMenuItem})
        Me.ctxMenuBeziehungen.Name = "ctxMenuBeziehungen"
        Me.ctxMenuBeziehungen.Size = New System.Drawing.Size(236, 136)
        '
        'InEinemNeuenFensterÖffnenToolStripMenuItem
        '
        Me.InEinemNeuenFensterÖffnenToolStripMenuItem.Name = "InEinemNeuenFensterÖffnenToolStripMenuItem"
        Me.InEinemNeuenFensterÖffnenToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.InEinemNeuenFensterÖffnenToolStripMenuItem.Text = "In einem neuen Fenster öffnen"
        '
        'EintragInaktivierenToolStripMenuItem
        '
        Me.EintragInaktivierenToolStripMenuItem.Name = "EintragInaktivierenToolStripMenuItem"
        Me.EintragInaktivierenToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.EintragInaktivierenToolStripMenuItem.Text = "Eintrag inaktivieren"
        '
        'EintragBearbeitenToolStripMenuItem
        '
        Me.EintragBearbeitenToolStripMenuItem.Name = "EintragBearbeitenToolStripMenuItem"
        Me.EintragBearbeitenToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.EintragBearbeitenToolStripMenuItem.Text = "Eintrag bearbeiten"
        '
        'SecurityObjekteToolStripMenuItem
        '
        Me.SecurityObjekteToolStripMenuItem.Name = "SecurityObjekteToolStripMenuItem"
        Me.SecurityObjekteToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.SecurityObjekteToolStripMenuItem.Text = "Security-Objekte"
        '
        'BeziehungenVerschiebenToolStripMenuItem
        '
        Me.BeziehungenVerschiebenToolStripMenuItem.Name = "BeziehungenVerschiebenToolStripMenuItem"
        Me.BeziehungenVerschiebenToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.BeziehungenVerschiebenToolStripMenuItem.Text = "Beziehungen verschieben"
        '
        'BeziehungenKopierenToolStripMenuItem
        '
        Me.BeziehungenKopierenToolStripMenuItem.Name = "BeziehungenKopierenToolStripMenuItem"
        Me.BeziehungenKopierenToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.BeziehungenKopierenToolStripMenuItem.Text = "Beziehungen kopieren"
        '
        'Beziehungen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GrpBeziehungen)
        Me.Name = "Beziehungen"
        Me.Size = New System.Drawing.Size(693, 299)
        Me.GrpBeziehungen.ResumeLayout(False)
        CType(Me.C1Beziehungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxMenuBeziehungen.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpBeziehungen As System.Windows.Forms.GroupBox
    Friend WithEvents C1Beziehungen As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ctxMenuBeziehungen As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InEinemNeuenFensterÖffnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EintragInaktivierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EintragBearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecurityObjekteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeziehungenVerschiebenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeziehungenKopierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
