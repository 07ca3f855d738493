<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestCasesList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTestCasesList))
        Dim nextLevelNamespaceCombo_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim actionTypeCombo_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ListsEditorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetsEditorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResetCacheToolStripMenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.ResetCacheToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutESUnitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.testCasesGrid = New Janus.Windows.GridEX.GridEX
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.nextLevelNamespaceCombo = New Janus.Windows.GridEX.EditControls.MultiColumnCombo
        Me.currentNamespaceTextBox = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.runTestCasesButton = New System.Windows.Forms.Button
        Me.refreshTestCasesButton = New System.Windows.Forms.Button
        Me.deleteTestCaseButton = New System.Windows.Forms.Button
        Me.editTestCaseButton = New System.Windows.Forms.Button
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.actionsGrid = New Janus.Windows.GridEX.GridEX
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.runTestCaseInfoLabel = New System.Windows.Forms.Label
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.runTestCaseProgressBar = New System.Windows.Forms.ProgressBar
        Me.stopTestCaseExecutionButton = New System.Windows.Forms.Button
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.copyActionButton = New System.Windows.Forms.Button
        Me.moveDownActionButton = New System.Windows.Forms.Button
        Me.moveUpActionButton = New System.Windows.Forms.Button
        Me.deleteActionButton = New System.Windows.Forms.Button
        Me.addActionButton = New System.Windows.Forms.Button
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.testCaseCommentTextBox = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.testCaseDescriptionTextBox = New System.Windows.Forms.TextBox
        Me.testCaseNameTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.actionParamsTextBox = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.actionSeqNumTextBox = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.actionTypeCombo = New Janus.Windows.GridEX.EditControls.MultiColumnCombo
        Me.actionDescriptionTextBox = New System.Windows.Forms.TextBox
        Me.actionNameTextBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.copyTestCaseButton = New System.Windows.Forms.Button
        Me.runTestCaseButton = New System.Windows.Forms.Button
        Me.newTestCaseButton = New System.Windows.Forms.Button
        Me.saveTestCaseButton = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.testCasesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel13.SuspendLayout()
        CType(Me.nextLevelNamespaceCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel12.SuspendLayout()
        CType(Me.actionsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel14.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel8.SuspendLayout()
        CType(Me.actionTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        resources.ApplyResources(Me.FileToolStripMenuItem, "FileToolStripMenuItem")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListsEditorToolStripMenuItem, Me.SetsEditorToolStripMenuItem, Me.ResetCacheToolStripMenuItem, Me.ResetCacheToolStripMenuItem1})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        resources.ApplyResources(Me.ToolsToolStripMenuItem, "ToolsToolStripMenuItem")
        '
        'ListsEditorToolStripMenuItem
        '
        Me.ListsEditorToolStripMenuItem.Name = "ListsEditorToolStripMenuItem"
        resources.ApplyResources(Me.ListsEditorToolStripMenuItem, "ListsEditorToolStripMenuItem")
        '
        'SetsEditorToolStripMenuItem
        '
        Me.SetsEditorToolStripMenuItem.Name = "SetsEditorToolStripMenuItem"
        resources.ApplyResources(Me.SetsEditorToolStripMenuItem, "SetsEditorToolStripMenuItem")
        '
        'ResetCacheToolStripMenuItem
        '
        Me.ResetCacheToolStripMenuItem.Name = "ResetCacheToolStripMenuItem"
        resources.ApplyResources(Me.ResetCacheToolStripMenuItem, "ResetCacheToolStripMenuItem")
        '
        'ResetCacheToolStripMenuItem1
        '
        Me.ResetCacheToolStripMenuItem1.Name = "ResetCacheToolStripMenuItem1"
        resources.ApplyResources(Me.ResetCacheToolStripMenuItem1, "ResetCacheToolStripMenuItem1")
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutESUnitToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        resources.ApplyResources(Me.HelpToolStripMenuItem, "HelpToolStripMenuItem")
        '
        'AboutESUnitToolStripMenuItem
        '
        Me.AboutESUnitToolStripMenuItem.Name = "AboutESUnitToolStripMenuItem"
        resources.ApplyResources(Me.AboutESUnitToolStripMenuItem, "AboutESUnitToolStripMenuItem")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel13)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel5)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel4)
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.testCasesGrid)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'testCasesGrid
        '
        resources.ApplyResources(Me.testCasesGrid, "testCasesGrid")
        Me.testCasesGrid.Name = "testCasesGrid"
        '
        'Panel13
        '
        Me.Panel13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel13.Controls.Add(Me.Label12)
        Me.Panel13.Controls.Add(Me.nextLevelNamespaceCombo)
        Me.Panel13.Controls.Add(Me.currentNamespaceTextBox)
        Me.Panel13.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.Panel13, "Panel13")
        Me.Panel13.Name = "Panel13"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'nextLevelNamespaceCombo
        '
        resources.ApplyResources(Me.nextLevelNamespaceCombo, "nextLevelNamespaceCombo")
        Me.nextLevelNamespaceCombo.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
        resources.ApplyResources(nextLevelNamespaceCombo_DesignTimeLayout, "nextLevelNamespaceCombo_DesignTimeLayout")
        Me.nextLevelNamespaceCombo.DesignTimeLayout = nextLevelNamespaceCombo_DesignTimeLayout
        Me.nextLevelNamespaceCombo.Name = "nextLevelNamespaceCombo"
        Me.nextLevelNamespaceCombo.SelectedIndex = -1
        Me.nextLevelNamespaceCombo.SelectedItem = Nothing
        '
        'currentNamespaceTextBox
        '
        resources.ApplyResources(Me.currentNamespaceTextBox, "currentNamespaceTextBox")
        Me.currentNamespaceTextBox.Name = "currentNamespaceTextBox"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.runTestCasesButton)
        Me.Panel2.Controls.Add(Me.refreshTestCasesButton)
        Me.Panel2.Controls.Add(Me.deleteTestCaseButton)
        Me.Panel2.Controls.Add(Me.editTestCaseButton)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'runTestCasesButton
        '
        resources.ApplyResources(Me.runTestCasesButton, "runTestCasesButton")
        Me.runTestCasesButton.Name = "runTestCasesButton"
        Me.runTestCasesButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.runTestCasesButton, resources.GetString("runTestCasesButton.ToolTip"))
        Me.runTestCasesButton.UseVisualStyleBackColor = True
        '
        'refreshTestCasesButton
        '
        resources.ApplyResources(Me.refreshTestCasesButton, "refreshTestCasesButton")
        Me.refreshTestCasesButton.Name = "refreshTestCasesButton"
        Me.refreshTestCasesButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.refreshTestCasesButton, resources.GetString("refreshTestCasesButton.ToolTip"))
        Me.refreshTestCasesButton.UseVisualStyleBackColor = True
        '
        'deleteTestCaseButton
        '
        resources.ApplyResources(Me.deleteTestCaseButton, "deleteTestCaseButton")
        Me.deleteTestCaseButton.Name = "deleteTestCaseButton"
        Me.deleteTestCaseButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.deleteTestCaseButton, resources.GetString("deleteTestCaseButton.ToolTip"))
        Me.deleteTestCaseButton.UseVisualStyleBackColor = True
        '
        'editTestCaseButton
        '
        resources.ApplyResources(Me.editTestCaseButton, "editTestCaseButton")
        Me.editTestCaseButton.Name = "editTestCaseButton"
        Me.editTestCaseButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.editTestCaseButton, resources.GetString("editTestCaseButton.ToolTip"))
        Me.editTestCaseButton.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.SplitContainer2)
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.Name = "Panel5"
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel6)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel9)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel8)
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel6.Controls.Add(Me.Panel10)
        Me.Panel6.Controls.Add(Me.Panel7)
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.Name = "Panel6"
        '
        'Panel10
        '
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel10.Controls.Add(Me.Panel12)
        Me.Panel10.Controls.Add(Me.Panel14)
        Me.Panel10.Controls.Add(Me.Panel11)
        resources.ApplyResources(Me.Panel10, "Panel10")
        Me.Panel10.Name = "Panel10"
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.actionsGrid)
        resources.ApplyResources(Me.Panel12, "Panel12")
        Me.Panel12.Name = "Panel12"
        '
        'actionsGrid
        '
        resources.ApplyResources(Me.actionsGrid, "actionsGrid")
        Me.actionsGrid.Name = "actionsGrid"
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
        Me.Panel17.Controls.Add(Me.runTestCaseInfoLabel)
        resources.ApplyResources(Me.Panel17, "Panel17")
        Me.Panel17.Name = "Panel17"
        '
        'runTestCaseInfoLabel
        '
        resources.ApplyResources(Me.runTestCaseInfoLabel, "runTestCaseInfoLabel")
        Me.runTestCaseInfoLabel.Name = "runTestCaseInfoLabel"
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.runTestCaseProgressBar)
        Me.Panel15.Controls.Add(Me.stopTestCaseExecutionButton)
        resources.ApplyResources(Me.Panel15, "Panel15")
        Me.Panel15.Name = "Panel15"
        '
        'runTestCaseProgressBar
        '
        resources.ApplyResources(Me.runTestCaseProgressBar, "runTestCaseProgressBar")
        Me.runTestCaseProgressBar.Name = "runTestCaseProgressBar"
        '
        'stopTestCaseExecutionButton
        '
        resources.ApplyResources(Me.stopTestCaseExecutionButton, "stopTestCaseExecutionButton")
        Me.stopTestCaseExecutionButton.Name = "stopTestCaseExecutionButton"
        Me.stopTestCaseExecutionButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.stopTestCaseExecutionButton, resources.GetString("stopTestCaseExecutionButton.ToolTip"))
        Me.stopTestCaseExecutionButton.UseVisualStyleBackColor = True
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.copyActionButton)
        Me.Panel11.Controls.Add(Me.moveDownActionButton)
        Me.Panel11.Controls.Add(Me.moveUpActionButton)
        Me.Panel11.Controls.Add(Me.deleteActionButton)
        Me.Panel11.Controls.Add(Me.addActionButton)
        resources.ApplyResources(Me.Panel11, "Panel11")
        Me.Panel11.Name = "Panel11"
        '
        'copyActionButton
        '
        resources.ApplyResources(Me.copyActionButton, "copyActionButton")
        Me.copyActionButton.Name = "copyActionButton"
        Me.copyActionButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.copyActionButton, resources.GetString("copyActionButton.ToolTip"))
        Me.copyActionButton.UseVisualStyleBackColor = True
        '
        'moveDownActionButton
        '
        resources.ApplyResources(Me.moveDownActionButton, "moveDownActionButton")
        Me.moveDownActionButton.Name = "moveDownActionButton"
        Me.moveDownActionButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.moveDownActionButton, resources.GetString("moveDownActionButton.ToolTip"))
        Me.moveDownActionButton.UseVisualStyleBackColor = True
        '
        'moveUpActionButton
        '
        resources.ApplyResources(Me.moveUpActionButton, "moveUpActionButton")
        Me.moveUpActionButton.Name = "moveUpActionButton"
        Me.moveUpActionButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.moveUpActionButton, resources.GetString("moveUpActionButton.ToolTip"))
        Me.moveUpActionButton.UseVisualStyleBackColor = True
        '
        'deleteActionButton
        '
        resources.ApplyResources(Me.deleteActionButton, "deleteActionButton")
        Me.deleteActionButton.Name = "deleteActionButton"
        Me.deleteActionButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.deleteActionButton, resources.GetString("deleteActionButton.ToolTip"))
        Me.deleteActionButton.UseVisualStyleBackColor = True
        '
        'addActionButton
        '
        resources.ApplyResources(Me.addActionButton, "addActionButton")
        Me.addActionButton.Name = "addActionButton"
        Me.addActionButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.addActionButton, resources.GetString("addActionButton.ToolTip"))
        Me.addActionButton.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel7.Controls.Add(Me.Label10)
        Me.Panel7.Controls.Add(Me.testCaseCommentTextBox)
        Me.Panel7.Controls.Add(Me.Label5)
        Me.Panel7.Controls.Add(Me.Label4)
        Me.Panel7.Controls.Add(Me.testCaseDescriptionTextBox)
        Me.Panel7.Controls.Add(Me.testCaseNameTextBox)
        Me.Panel7.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.Name = "Panel7"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'testCaseCommentTextBox
        '
        resources.ApplyResources(Me.testCaseCommentTextBox, "testCaseCommentTextBox")
        Me.testCaseCommentTextBox.Name = "testCaseCommentTextBox"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'testCaseDescriptionTextBox
        '
        resources.ApplyResources(Me.testCaseDescriptionTextBox, "testCaseDescriptionTextBox")
        Me.testCaseDescriptionTextBox.Name = "testCaseDescriptionTextBox"
        '
        'testCaseNameTextBox
        '
        resources.ApplyResources(Me.testCaseNameTextBox, "testCaseNameTextBox")
        Me.testCaseNameTextBox.Name = "testCaseNameTextBox"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Panel9
        '
        Me.Panel9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel9.Controls.Add(Me.actionParamsTextBox)
        Me.Panel9.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.Panel9, "Panel9")
        Me.Panel9.Name = "Panel9"
        '
        'actionParamsTextBox
        '
        resources.ApplyResources(Me.actionParamsTextBox, "actionParamsTextBox")
        Me.actionParamsTextBox.Name = "actionParamsTextBox"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Panel8
        '
        Me.Panel8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel8.Controls.Add(Me.Label9)
        Me.Panel8.Controls.Add(Me.actionSeqNumTextBox)
        Me.Panel8.Controls.Add(Me.Label8)
        Me.Panel8.Controls.Add(Me.Label6)
        Me.Panel8.Controls.Add(Me.Label7)
        Me.Panel8.Controls.Add(Me.actionTypeCombo)
        Me.Panel8.Controls.Add(Me.actionDescriptionTextBox)
        Me.Panel8.Controls.Add(Me.actionNameTextBox)
        Me.Panel8.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.Panel8, "Panel8")
        Me.Panel8.Name = "Panel8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'actionSeqNumTextBox
        '
        resources.ApplyResources(Me.actionSeqNumTextBox, "actionSeqNumTextBox")
        Me.actionSeqNumTextBox.Name = "actionSeqNumTextBox"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'actionTypeCombo
        '
        resources.ApplyResources(Me.actionTypeCombo, "actionTypeCombo")
        Me.actionTypeCombo.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
        resources.ApplyResources(actionTypeCombo_DesignTimeLayout, "actionTypeCombo_DesignTimeLayout")
        Me.actionTypeCombo.DesignTimeLayout = actionTypeCombo_DesignTimeLayout
        Me.actionTypeCombo.Name = "actionTypeCombo"
        Me.actionTypeCombo.SelectedIndex = -1
        Me.actionTypeCombo.SelectedItem = Nothing
        '
        'actionDescriptionTextBox
        '
        resources.ApplyResources(Me.actionDescriptionTextBox, "actionDescriptionTextBox")
        Me.actionDescriptionTextBox.Name = "actionDescriptionTextBox"
        '
        'actionNameTextBox
        '
        resources.ApplyResources(Me.actionNameTextBox, "actionNameTextBox")
        Me.actionNameTextBox.Name = "actionNameTextBox"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.copyTestCaseButton)
        Me.Panel4.Controls.Add(Me.runTestCaseButton)
        Me.Panel4.Controls.Add(Me.newTestCaseButton)
        Me.Panel4.Controls.Add(Me.saveTestCaseButton)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'copyTestCaseButton
        '
        resources.ApplyResources(Me.copyTestCaseButton, "copyTestCaseButton")
        Me.copyTestCaseButton.Name = "copyTestCaseButton"
        Me.copyTestCaseButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.copyTestCaseButton, resources.GetString("copyTestCaseButton.ToolTip"))
        Me.copyTestCaseButton.UseVisualStyleBackColor = True
        '
        'runTestCaseButton
        '
        resources.ApplyResources(Me.runTestCaseButton, "runTestCaseButton")
        Me.runTestCaseButton.Name = "runTestCaseButton"
        Me.runTestCaseButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.runTestCaseButton, resources.GetString("runTestCaseButton.ToolTip"))
        Me.runTestCaseButton.UseVisualStyleBackColor = True
        '
        'newTestCaseButton
        '
        resources.ApplyResources(Me.newTestCaseButton, "newTestCaseButton")
        Me.newTestCaseButton.Name = "newTestCaseButton"
        Me.newTestCaseButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.newTestCaseButton, resources.GetString("newTestCaseButton.ToolTip"))
        Me.newTestCaseButton.UseVisualStyleBackColor = True
        '
        'saveTestCaseButton
        '
        resources.ApplyResources(Me.saveTestCaseButton, "saveTestCaseButton")
        Me.saveTestCaseButton.Name = "saveTestCaseButton"
        Me.saveTestCaseButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.saveTestCaseButton, resources.GetString("saveTestCaseButton.ToolTip"))
        Me.saveTestCaseButton.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'frmTestCasesList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmTestCasesList"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.testCasesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        CType(Me.nextLevelNamespaceCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        CType(Me.actionsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel14.ResumeLayout(False)
        Me.Panel17.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        CType(Me.actionTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents testCasesGrid As Janus.Windows.GridEX.GridEX
    Friend WithEvents editTestCaseButton As System.Windows.Forms.Button
    Friend WithEvents deleteTestCaseButton As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents saveTestCaseButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents refreshTestCasesButton As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents actionTypeCombo As Janus.Windows.GridEX.EditControls.MultiColumnCombo
    Friend WithEvents actionDescriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents actionNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents testCaseDescriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents testCaseNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents actionsGrid As Janus.Windows.GridEX.GridEX
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents moveDownActionButton As System.Windows.Forms.Button
    Friend WithEvents moveUpActionButton As System.Windows.Forms.Button
    Friend WithEvents deleteActionButton As System.Windows.Forms.Button
    Friend WithEvents addActionButton As System.Windows.Forms.Button
    Friend WithEvents actionParamsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents actionSeqNumTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents newTestCaseButton As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents runTestCaseButton As System.Windows.Forms.Button
    Friend WithEvents runTestCasesButton As System.Windows.Forms.Button
    Friend WithEvents copyTestCaseButton As System.Windows.Forms.Button
    Friend WithEvents testCaseCommentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents copyActionButton As System.Windows.Forms.Button
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents currentNamespaceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nextLevelNamespaceCombo As Janus.Windows.GridEX.EditControls.MultiColumnCombo
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents runTestCaseInfoLabel As System.Windows.Forms.Label
    Friend WithEvents runTestCaseProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents stopTestCaseExecutionButton As System.Windows.Forms.Button
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutESUnitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetsEditorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetCacheToolStripMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ResetCacheToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListsEditorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
