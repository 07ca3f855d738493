<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestCasesRun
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTestCasesRun))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.showInstrumentationResultsButton = New System.Windows.Forms.Button
        Me.runTestCasesButton = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.stopActionsExecutionButton = New System.Windows.Forms.Button
        Me.testCasesGrid = New Janus.Windows.GridEX.GridEX
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.runActionsInfoLabel = New System.Windows.Forms.Label
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.runActionsProgressBar = New System.Windows.Forms.ProgressBar
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.runTestCasesInfoLabel = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.runTestCasesProgressBar = New System.Windows.Forms.ProgressBar
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        CType(Me.testCasesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel14.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.showInstrumentationResultsButton)
        Me.Panel1.Controls.Add(Me.runTestCasesButton)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'showInstrumentationResultsButton
        '
        resources.ApplyResources(Me.showInstrumentationResultsButton, "showInstrumentationResultsButton")
        Me.showInstrumentationResultsButton.Name = "showInstrumentationResultsButton"
        Me.showInstrumentationResultsButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.showInstrumentationResultsButton, resources.GetString("showInstrumentationResultsButton.ToolTip"))
        Me.showInstrumentationResultsButton.UseVisualStyleBackColor = True
        '
        'runTestCasesButton
        '
        resources.ApplyResources(Me.runTestCasesButton, "runTestCasesButton")
        Me.runTestCasesButton.Name = "runTestCasesButton"
        Me.runTestCasesButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.runTestCasesButton, resources.GetString("runTestCasesButton.ToolTip"))
        Me.runTestCasesButton.UseVisualStyleBackColor = True
        '
        'stopActionsExecutionButton
        '
        resources.ApplyResources(Me.stopActionsExecutionButton, "stopActionsExecutionButton")
        Me.stopActionsExecutionButton.Name = "stopActionsExecutionButton"
        Me.stopActionsExecutionButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.stopActionsExecutionButton, resources.GetString("stopActionsExecutionButton.ToolTip"))
        Me.stopActionsExecutionButton.UseVisualStyleBackColor = True
        '
        'testCasesGrid
        '
        resources.ApplyResources(Me.testCasesGrid, "testCasesGrid")
        Me.testCasesGrid.Name = "testCasesGrid"
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.Panel17)
        Me.Panel14.Controls.Add(Me.Panel15)
        resources.ApplyResources(Me.Panel14, "Panel14")
        Me.Panel14.Name = "Panel14"
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.runActionsInfoLabel)
        resources.ApplyResources(Me.Panel17, "Panel17")
        Me.Panel17.Name = "Panel17"
        '
        'runActionsInfoLabel
        '
        resources.ApplyResources(Me.runActionsInfoLabel, "runActionsInfoLabel")
        Me.runActionsInfoLabel.Name = "runActionsInfoLabel"
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.runActionsProgressBar)
        Me.Panel15.Controls.Add(Me.stopActionsExecutionButton)
        resources.ApplyResources(Me.Panel15, "Panel15")
        Me.Panel15.Name = "Panel15"
        '
        'runActionsProgressBar
        '
        resources.ApplyResources(Me.runActionsProgressBar, "runActionsProgressBar")
        Me.runActionsProgressBar.Name = "runActionsProgressBar"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.Panel4)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.runTestCasesInfoLabel)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'runTestCasesInfoLabel
        '
        resources.ApplyResources(Me.runTestCasesInfoLabel, "runTestCasesInfoLabel")
        Me.runTestCasesInfoLabel.Name = "runTestCasesInfoLabel"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.runTestCasesProgressBar)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'runTestCasesProgressBar
        '
        resources.ApplyResources(Me.runTestCasesProgressBar, "runTestCasesProgressBar")
        Me.runTestCasesProgressBar.Name = "runTestCasesProgressBar"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.testCasesGrid)
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.Name = "Panel5"
        '
        'frmTestCasesRun
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel14)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTestCasesRun"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        CType(Me.testCasesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel14.ResumeLayout(False)
        Me.Panel17.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents runTestCasesButton As System.Windows.Forms.Button
    Friend WithEvents testCasesGrid As Janus.Windows.GridEX.GridEX
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents runActionsInfoLabel As System.Windows.Forms.Label
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents runActionsProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents stopActionsExecutionButton As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents runTestCasesInfoLabel As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents runTestCasesProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents showInstrumentationResultsButton As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
End Class
