<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListsList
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
        Dim listNamespaceID As Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListsList))
        listNamespaceID = New Janus.Windows.GridEX.GridEXLayout
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.saveListButton = New System.Windows.Forms.Button
        Me.newListButton = New System.Windows.Forms.Button
        Me.runListButton = New System.Windows.Forms.Button
        Me.copyListButton = New System.Windows.Forms.Button
        Me.editListButton = New System.Windows.Forms.Button
        Me.deleteListButton = New System.Windows.Forms.Button
        Me.refreshListsButton = New System.Windows.Forms.Button
        Me.stopListExecutionButton = New System.Windows.Forms.Button
        Me.moveDownListItemButton = New System.Windows.Forms.Button
        Me.moveUpListItemButton = New System.Windows.Forms.Button
        Me.deleteListItemButton = New System.Windows.Forms.Button
        Me.addListItemButton = New System.Windows.Forms.Button
        Me.copyListItemButton = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.listsGrid = New Janus.Windows.GridEX.GridEX
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.nextLevelNamespaceCombo = New Janus.Windows.GridEX.EditControls.MultiColumnCombo
        Me.currentNamespaceTextBox = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.listItemsGrid = New Janus.Windows.GridEX.GridEX
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.runListInfoLabel = New System.Windows.Forms.Label
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.runListProgressBar = New System.Windows.Forms.ProgressBar
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.listExecuteInThreadsCheckBox = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.listCommentTextBox = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.listDescriptionTextBox = New System.Windows.Forms.TextBox
        Me.listNameTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.AboutESUnitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResetCacheToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.listsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel13.SuspendLayout()
        CType(Me.nextLevelNamespaceCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel12.SuspendLayout()
        CType(Me.listItemsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel14.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'saveListButton
        '
        Me.saveListButton.Image = CType(resources.GetObject("saveListButton.Image"), System.Drawing.Image)
        Me.saveListButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.saveListButton.Location = New System.Drawing.Point(52, 3)
        Me.saveListButton.Name = "saveListButton"
        Me.saveListButton.Size = New System.Drawing.Size(40, 40)
        Me.saveListButton.TabIndex = 1
        Me.saveListButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.saveListButton, "Save List")
        Me.saveListButton.UseVisualStyleBackColor = True
        '
        'newListButton
        '
        Me.newListButton.Image = CType(resources.GetObject("newListButton.Image"), System.Drawing.Image)
        Me.newListButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.newListButton.Location = New System.Drawing.Point(6, 3)
        Me.newListButton.Name = "newListButton"
        Me.newListButton.Size = New System.Drawing.Size(40, 40)
        Me.newListButton.TabIndex = 2
        Me.newListButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.newListButton, "New List")
        Me.newListButton.UseVisualStyleBackColor = True
        '
        'runListButton
        '
        Me.runListButton.Image = CType(resources.GetObject("runListButton.Image"), System.Drawing.Image)
        Me.runListButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.runListButton.Location = New System.Drawing.Point(145, 2)
        Me.runListButton.Name = "runListButton"
        Me.runListButton.Size = New System.Drawing.Size(40, 40)
        Me.runListButton.TabIndex = 3
        Me.runListButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.runListButton, "Run List")
        Me.runListButton.UseVisualStyleBackColor = True
        '
        'copyListButton
        '
        Me.copyListButton.Image = CType(resources.GetObject("copyListButton.Image"), System.Drawing.Image)
        Me.copyListButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.copyListButton.Location = New System.Drawing.Point(99, 3)
        Me.copyListButton.Name = "copyListButton"
        Me.copyListButton.Size = New System.Drawing.Size(40, 40)
        Me.copyListButton.TabIndex = 4
        Me.copyListButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.copyListButton, "Copy List")
        Me.copyListButton.UseVisualStyleBackColor = True
        '
        'editListButton
        '
        Me.editListButton.Image = CType(resources.GetObject("editListButton.Image"), System.Drawing.Image)
        Me.editListButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.editListButton.Location = New System.Drawing.Point(3, 3)
        Me.editListButton.Name = "editListButton"
        Me.editListButton.Size = New System.Drawing.Size(40, 40)
        Me.editListButton.TabIndex = 0
        Me.editListButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.editListButton, "Edit List")
        Me.editListButton.UseVisualStyleBackColor = True
        '
        'deleteListButton
        '
        Me.deleteListButton.Image = CType(resources.GetObject("deleteListButton.Image"), System.Drawing.Image)
        Me.deleteListButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.deleteListButton.Location = New System.Drawing.Point(49, 3)
        Me.deleteListButton.Name = "deleteListButton"
        Me.deleteListButton.Size = New System.Drawing.Size(40, 40)
        Me.deleteListButton.TabIndex = 1
        Me.deleteListButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.deleteListButton, "Delete List")
        Me.deleteListButton.UseVisualStyleBackColor = True
        '
        'refreshListsButton
        '
        Me.refreshListsButton.Image = CType(resources.GetObject("refreshListsButton.Image"), System.Drawing.Image)
        Me.refreshListsButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.refreshListsButton.Location = New System.Drawing.Point(95, 3)
        Me.refreshListsButton.Name = "refreshListsButton"
        Me.refreshListsButton.Size = New System.Drawing.Size(40, 40)
        Me.refreshListsButton.TabIndex = 2
        Me.refreshListsButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.refreshListsButton, "Refresh Lists List")
        Me.refreshListsButton.UseVisualStyleBackColor = True
        '
        'stopListExecutionButton
        '
        Me.stopListExecutionButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.stopListExecutionButton.Enabled = False
        Me.stopListExecutionButton.Image = CType(resources.GetObject("stopListExecutionButton.Image"), System.Drawing.Image)
        Me.stopListExecutionButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.stopListExecutionButton.Location = New System.Drawing.Point(468, 0)
        Me.stopListExecutionButton.Name = "stopListExecutionButton"
        Me.stopListExecutionButton.Size = New System.Drawing.Size(27, 23)
        Me.stopListExecutionButton.TabIndex = 8
        Me.stopListExecutionButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.stopListExecutionButton, "Stop execution")
        Me.stopListExecutionButton.UseVisualStyleBackColor = True
        '
        'moveDownListItemButton
        '
        Me.moveDownListItemButton.Image = CType(resources.GetObject("moveDownListItemButton.Image"), System.Drawing.Image)
        Me.moveDownListItemButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.moveDownListItemButton.Location = New System.Drawing.Point(3, 108)
        Me.moveDownListItemButton.Name = "moveDownListItemButton"
        Me.moveDownListItemButton.Size = New System.Drawing.Size(27, 23)
        Me.moveDownListItemButton.TabIndex = 5
        Me.moveDownListItemButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.moveDownListItemButton, "Move Test Case Down")
        Me.moveDownListItemButton.UseVisualStyleBackColor = True
        '
        'moveUpListItemButton
        '
        Me.moveUpListItemButton.Image = CType(resources.GetObject("moveUpListItemButton.Image"), System.Drawing.Image)
        Me.moveUpListItemButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.moveUpListItemButton.Location = New System.Drawing.Point(3, 83)
        Me.moveUpListItemButton.Name = "moveUpListItemButton"
        Me.moveUpListItemButton.Size = New System.Drawing.Size(27, 23)
        Me.moveUpListItemButton.TabIndex = 4
        Me.moveUpListItemButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.moveUpListItemButton, "Move Test Case Up")
        Me.moveUpListItemButton.UseVisualStyleBackColor = True
        '
        'deleteListItemButton
        '
        Me.deleteListItemButton.Image = CType(resources.GetObject("deleteListItemButton.Image"), System.Drawing.Image)
        Me.deleteListItemButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.deleteListItemButton.Location = New System.Drawing.Point(3, 29)
        Me.deleteListItemButton.Name = "deleteListItemButton"
        Me.deleteListItemButton.Size = New System.Drawing.Size(27, 23)
        Me.deleteListItemButton.TabIndex = 2
        Me.deleteListItemButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.deleteListItemButton, "Delete Test Case")
        Me.deleteListItemButton.UseVisualStyleBackColor = True
        '
        'addListItemButton
        '
        Me.addListItemButton.Image = CType(resources.GetObject("addListItemButton.Image"), System.Drawing.Image)
        Me.addListItemButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.addListItemButton.Location = New System.Drawing.Point(3, 4)
        Me.addListItemButton.Name = "addListItemButton"
        Me.addListItemButton.Size = New System.Drawing.Size(27, 23)
        Me.addListItemButton.TabIndex = 1
        Me.addListItemButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.addListItemButton, "Add new Test Case")
        Me.addListItemButton.UseVisualStyleBackColor = True
        '
        'copyListItemButton
        '
        Me.copyListItemButton.Image = CType(resources.GetObject("copyListItemButton.Image"), System.Drawing.Image)
        Me.copyListItemButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.copyListItemButton.Location = New System.Drawing.Point(3, 54)
        Me.copyListItemButton.Name = "copyListItemButton"
        Me.copyListItemButton.Size = New System.Drawing.Size(27, 23)
        Me.copyListItemButton.TabIndex = 6
        Me.copyListItemButton.TabStop = False
        Me.ToolTip1.SetToolTip(Me.copyListItemButton, "Copy Test Case")
        Me.copyListItemButton.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(851, 568)
        Me.Panel1.TabIndex = 3
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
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
        Me.SplitContainer1.Size = New System.Drawing.Size(851, 568)
        Me.SplitContainer1.SplitterDistance = 303
        Me.SplitContainer1.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.listsGrid)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 109)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(299, 455)
        Me.Panel3.TabIndex = 2
        '
        'listsGrid
        '
        Me.listsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listsGrid.Location = New System.Drawing.Point(0, 0)
        Me.listsGrid.Name = "listsGrid"
        Me.listsGrid.Size = New System.Drawing.Size(295, 451)
        Me.listsGrid.TabIndex = 0
        '
        'Panel13
        '
        Me.Panel13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel13.Controls.Add(Me.Label12)
        Me.Panel13.Controls.Add(Me.nextLevelNamespaceCombo)
        Me.Panel13.Controls.Add(Me.currentNamespaceTextBox)
        Me.Panel13.Controls.Add(Me.Label11)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel13.Location = New System.Drawing.Point(0, 45)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(299, 64)
        Me.Panel13.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(39, 36)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Level"
        '
        'nextLevelNamespaceCombo
        '
        Me.nextLevelNamespaceCombo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nextLevelNamespaceCombo.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
        listNamespaceID.LayoutString = resources.GetString("nextLevelNamespaceCombo_DesignTimeLayout.LayoutString")
        Me.nextLevelNamespaceCombo.DesignTimeLayout = listNamespaceID
        Me.nextLevelNamespaceCombo.Location = New System.Drawing.Point(72, 33)
        Me.nextLevelNamespaceCombo.Name = "nextLevelNamespaceCombo"
        Me.nextLevelNamespaceCombo.SelectedIndex = -1
        Me.nextLevelNamespaceCombo.SelectedItem = Nothing
        Me.nextLevelNamespaceCombo.Size = New System.Drawing.Size(220, 20)
        Me.nextLevelNamespaceCombo.TabIndex = 3
        '
        'currentNamespaceTextBox
        '
        Me.currentNamespaceTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.currentNamespaceTextBox.Enabled = False
        Me.currentNamespaceTextBox.Location = New System.Drawing.Point(72, 9)
        Me.currentNamespaceTextBox.Name = "currentNamespaceTextBox"
        Me.currentNamespaceTextBox.Size = New System.Drawing.Size(220, 20)
        Me.currentNamespaceTextBox.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(8, 12)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Namespace"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.refreshListsButton)
        Me.Panel2.Controls.Add(Me.deleteListButton)
        Me.Panel2.Controls.Add(Me.editListButton)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(299, 45)
        Me.Panel2.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.Panel6)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 45)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(540, 519)
        Me.Panel5.TabIndex = 3
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel6.Controls.Add(Me.Panel10)
        Me.Panel6.Controls.Add(Me.Panel7)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(536, 515)
        Me.Panel6.TabIndex = 1
        '
        'Panel10
        '
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel10.Controls.Add(Me.Panel12)
        Me.Panel10.Controls.Add(Me.Panel14)
        Me.Panel10.Controls.Add(Me.Panel11)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(0, 147)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(532, 364)
        Me.Panel10.TabIndex = 2
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.listItemsGrid)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel12.Location = New System.Drawing.Point(0, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(495, 315)
        Me.Panel12.TabIndex = 2
        '
        'listItemsGrid
        '
        Me.listItemsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listItemsGrid.Location = New System.Drawing.Point(0, 0)
        Me.listItemsGrid.Name = "listItemsGrid"
        Me.listItemsGrid.Size = New System.Drawing.Size(495, 315)
        Me.listItemsGrid.TabIndex = 0
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.Panel17)
        Me.Panel14.Controls.Add(Me.Panel15)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel14.Location = New System.Drawing.Point(0, 315)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(495, 45)
        Me.Panel14.TabIndex = 3
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.runListInfoLabel)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel17.Location = New System.Drawing.Point(0, 23)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(495, 22)
        Me.Panel17.TabIndex = 3
        '
        'runListInfoLabel
        '
        Me.runListInfoLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.runListInfoLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.runListInfoLabel.Location = New System.Drawing.Point(0, 0)
        Me.runListInfoLabel.Name = "runListInfoLabel"
        Me.runListInfoLabel.Size = New System.Drawing.Size(495, 22)
        Me.runListInfoLabel.TabIndex = 1
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.runListProgressBar)
        Me.Panel15.Controls.Add(Me.stopListExecutionButton)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel15.Location = New System.Drawing.Point(0, 0)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(495, 23)
        Me.Panel15.TabIndex = 2
        '
        'runListProgressBar
        '
        Me.runListProgressBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.runListProgressBar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.runListProgressBar.Location = New System.Drawing.Point(0, 0)
        Me.runListProgressBar.Name = "runListProgressBar"
        Me.runListProgressBar.Size = New System.Drawing.Size(468, 23)
        Me.runListProgressBar.TabIndex = 0
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.copyListItemButton)
        Me.Panel11.Controls.Add(Me.moveDownListItemButton)
        Me.Panel11.Controls.Add(Me.moveUpListItemButton)
        Me.Panel11.Controls.Add(Me.deleteListItemButton)
        Me.Panel11.Controls.Add(Me.addListItemButton)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel11.Location = New System.Drawing.Point(495, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(33, 360)
        Me.Panel11.TabIndex = 1
        '
        'Panel7
        '
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel7.Controls.Add(Me.listExecuteInThreadsCheckBox)
        Me.Panel7.Controls.Add(Me.Label10)
        Me.Panel7.Controls.Add(Me.listCommentTextBox)
        Me.Panel7.Controls.Add(Me.Label5)
        Me.Panel7.Controls.Add(Me.Label4)
        Me.Panel7.Controls.Add(Me.listDescriptionTextBox)
        Me.Panel7.Controls.Add(Me.listNameTextBox)
        Me.Panel7.Controls.Add(Me.Label1)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(532, 147)
        Me.Panel7.TabIndex = 1
        '
        'listExecuteInThreadsCheckBox
        '
        Me.listExecuteInThreadsCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listExecuteInThreadsCheckBox.AutoSize = True
        Me.listExecuteInThreadsCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.listExecuteInThreadsCheckBox.Location = New System.Drawing.Point(411, 7)
        Me.listExecuteInThreadsCheckBox.Name = "listExecuteInThreadsCheckBox"
        Me.listExecuteInThreadsCheckBox.Size = New System.Drawing.Size(114, 17)
        Me.listExecuteInThreadsCheckBox.TabIndex = 7
        Me.listExecuteInThreadsCheckBox.Text = "Execute in threads"
        Me.listExecuteInThreadsCheckBox.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(16, 79)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Comment"
        '
        'listCommentTextBox
        '
        Me.listCommentTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listCommentTextBox.Location = New System.Drawing.Point(73, 79)
        Me.listCommentTextBox.Multiline = True
        Me.listCommentTextBox.Name = "listCommentTextBox"
        Me.listCommentTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.listCommentTextBox.Size = New System.Drawing.Size(452, 60)
        Me.listCommentTextBox.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(7, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Description"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(32, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Name"
        '
        'listDescriptionTextBox
        '
        Me.listDescriptionTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listDescriptionTextBox.Location = New System.Drawing.Point(73, 53)
        Me.listDescriptionTextBox.Name = "listDescriptionTextBox"
        Me.listDescriptionTextBox.Size = New System.Drawing.Size(452, 20)
        Me.listDescriptionTextBox.TabIndex = 4
        '
        'listNameTextBox
        '
        Me.listNameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listNameTextBox.Location = New System.Drawing.Point(73, 27)
        Me.listNameTextBox.Name = "listNameTextBox"
        Me.listNameTextBox.Size = New System.Drawing.Size(452, 20)
        Me.listNameTextBox.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "List"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.copyListButton)
        Me.Panel4.Controls.Add(Me.runListButton)
        Me.Panel4.Controls.Add(Me.newListButton)
        Me.Panel4.Controls.Add(Me.saveListButton)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(540, 45)
        Me.Panel4.TabIndex = 2
        '
        'AboutESUnitToolStripMenuItem
        '
        Me.AboutESUnitToolStripMenuItem.Name = "AboutESUnitToolStripMenuItem"
        Me.AboutESUnitToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.AboutESUnitToolStripMenuItem.Text = "About ESUnit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutESUnitToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ResetCacheToolStripMenuItem1
        '
        Me.ResetCacheToolStripMenuItem1.Name = "ResetCacheToolStripMenuItem1"
        Me.ResetCacheToolStripMenuItem1.Size = New System.Drawing.Size(138, 22)
        Me.ResetCacheToolStripMenuItem1.Text = "Reset Cache"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(851, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResetCacheToolStripMenuItem1})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'frmListsList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(851, 592)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "frmListsList"
        Me.Text = "Lists Editor"
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.listsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        CType(Me.nextLevelNamespaceCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        CType(Me.listItemsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel14.ResumeLayout(False)
        Me.Panel17.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents listsGrid As Janus.Windows.GridEX.GridEX
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents nextLevelNamespaceCombo As Janus.Windows.GridEX.EditControls.MultiColumnCombo
    Friend WithEvents currentNamespaceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents refreshListsButton As System.Windows.Forms.Button
    Friend WithEvents deleteListButton As System.Windows.Forms.Button
    Friend WithEvents editListButton As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents listItemsGrid As Janus.Windows.GridEX.GridEX
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents runListInfoLabel As System.Windows.Forms.Label
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents runListProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents stopListExecutionButton As System.Windows.Forms.Button
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents moveDownListItemButton As System.Windows.Forms.Button
    Friend WithEvents moveUpListItemButton As System.Windows.Forms.Button
    Friend WithEvents deleteListItemButton As System.Windows.Forms.Button
    Friend WithEvents addListItemButton As System.Windows.Forms.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents listCommentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents listDescriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents listNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents copyListButton As System.Windows.Forms.Button
    Friend WithEvents runListButton As System.Windows.Forms.Button
    Friend WithEvents newListButton As System.Windows.Forms.Button
    Friend WithEvents saveListButton As System.Windows.Forms.Button
    Friend WithEvents AboutESUnitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetCacheToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents copyListItemButton As System.Windows.Forms.Button
    Friend WithEvents listExecuteInThreadsCheckBox As System.Windows.Forms.CheckBox
End Class
