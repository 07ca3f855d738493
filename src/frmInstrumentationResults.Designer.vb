<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstrumentationResults
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInstrumentationResults))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.saveAsResultsButton = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.resultsGrid = New Janus.Windows.GridEX.GridEX
        Me.Panel1.SuspendLayout()
        CType(Me.resultsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'saveAsResultsButton
        '
        resources.ApplyResources(Me.saveAsResultsButton, "saveAsResultsButton")
        Me.saveAsResultsButton.Name = "saveAsResultsButton"
        Me.saveAsResultsButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.saveAsResultsButton, resources.GetString("saveAsResultsButton.ToolTip"))
        Me.saveAsResultsButton.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.saveAsResultsButton)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'resultsGrid
        '
        resources.ApplyResources(Me.resultsGrid, "resultsGrid")
        Me.resultsGrid.Name = "resultsGrid"
        '
        'frmInstrumentationResults
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.resultsGrid)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInstrumentationResults"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        CType(Me.resultsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents saveAsResultsButton As System.Windows.Forms.Button
    Friend WithEvents resultsGrid As Janus.Windows.GridEX.GridEX
End Class
