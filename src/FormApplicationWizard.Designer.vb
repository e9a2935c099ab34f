<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormApplicationWizard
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormApplicationWizard))
        Me.lblProjectInfo = New System.Windows.Forms.Label()
        Me.cmbSelectedProject = New System.Windows.Forms.ComboBox()
        Me.WizardPages = New System.Windows.Forms.TabControl()
        Me.tpStep1_Describe = New System.Windows.Forms.TabPage()
        Me.txtAppDescription = New PromptFusion.FlatRichTextBox()
        Me.lblStep1Title = New System.Windows.Forms.Label()
        Me.btnCopyDescription = New System.Windows.Forms.Button()
        Me.btnAddtoPrePrompt = New System.Windows.Forms.Button()
        Me.lblPromptInstruction = New System.Windows.Forms.Label()
        Me.tpStep2_AppType = New System.Windows.Forms.TabPage()
        Me.lblStep2Title = New System.Windows.Forms.Label()
        Me.gbAppType = New System.Windows.Forms.GroupBox()
        Me.cmbOtherAppType = New System.Windows.Forms.ComboBox()
        Me.rbOtherAppType = New System.Windows.Forms.RadioButton()
        Me.rbCSharpWinForms = New System.Windows.Forms.RadioButton()
        Me.rbAndroidStudioApplicationKotlin = New System.Windows.Forms.RadioButton()
        Me.rbPythonProject = New System.Windows.Forms.RadioButton()
        Me.rbHtmlCssJs = New System.Windows.Forms.RadioButton()
        Me.tpStep3_Options = New System.Windows.Forms.TabPage()
        Me.cmbCustomInstructions = New System.Windows.Forms.ComboBox()
        Me.chkCustomInstructions = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkCreateApplicationScaffold = New System.Windows.Forms.CheckBox()
        Me.chkInstallationInstructions = New System.Windows.Forms.CheckBox()
        Me.chkDocumentation = New System.Windows.Forms.CheckBox()
        Me.cmbPackageManager = New System.Windows.Forms.ComboBox()
        Me.cmbDesignPattern = New System.Windows.Forms.ComboBox()
        Me.chkCreateUnitTests = New System.Windows.Forms.CheckBox()
        Me.chkUseDesignPattern = New System.Windows.Forms.CheckBox()
        Me.chkDetailedComments = New System.Windows.Forms.CheckBox()
        Me.chkInitializePackageManager = New System.Windows.Forms.CheckBox()
        Me.chkGenerateGitIgnore = New System.Windows.Forms.CheckBox()
        Me.lblStep3Title = New System.Windows.Forms.Label()
        Me.chkGenerateReadme = New System.Windows.Forms.CheckBox()
        Me.tpStep4_LLMPrompt = New System.Windows.Forms.TabPage()
        Me.txtFinalLLMPrompt = New PromptFusion.FlatRichTextBox()
        Me.lblPromptReadyForLLM = New System.Windows.Forms.Label()
        Me.btnCopyFullPrompt = New System.Windows.Forms.Button()
        Me.lblLLMPromptInstruction_Step4 = New System.Windows.Forms.Label()
        Me.lblStep4Title = New System.Windows.Forms.Label()
        Me.tpStep5_LLMOutput = New System.Windows.Forms.TabPage()
        Me.txtGeneratedXML = New PromptFusion.FlatRichTextBox()
        Me.btnPasteXMLFromClipboard = New System.Windows.Forms.Button()
        Me.lblLLMOutputInstruction_Step5 = New System.Windows.Forms.Label()
        Me.lblStep5Title = New System.Windows.Forms.Label()
        Me.btnPreviousStep = New System.Windows.Forms.Button()
        Me.btnNextStep = New System.Windows.Forms.Button()
        Me.btnCancelWizard = New System.Windows.Forms.Button()
        Me.WizardPages.SuspendLayout()
        Me.tpStep1_Describe.SuspendLayout()
        Me.tpStep2_AppType.SuspendLayout()
        Me.gbAppType.SuspendLayout()
        Me.tpStep3_Options.SuspendLayout()
        Me.tpStep4_LLMPrompt.SuspendLayout()
        Me.tpStep5_LLMOutput.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblProjectInfo
        '
        Me.lblProjectInfo.AutoSize = True
        Me.lblProjectInfo.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectInfo.Location = New System.Drawing.Point(12, 15)
        Me.lblProjectInfo.Name = "lblProjectInfo"
        Me.lblProjectInfo.Size = New System.Drawing.Size(128, 17)
        Me.lblProjectInfo.TabIndex = 0
        Me.lblProjectInfo.Text = "Target Project:"
        '
        'cmbSelectedProject
        '
        Me.cmbSelectedProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelectedProject.Enabled = False
        Me.cmbSelectedProject.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSelectedProject.FormattingEnabled = True
        Me.cmbSelectedProject.Location = New System.Drawing.Point(138, 12)
        Me.cmbSelectedProject.Name = "cmbSelectedProject"
        Me.cmbSelectedProject.Size = New System.Drawing.Size(422, 25)
        Me.cmbSelectedProject.TabIndex = 1
        '
        'WizardPages
        '
        Me.WizardPages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WizardPages.Controls.Add(Me.tpStep1_Describe)
        Me.WizardPages.Controls.Add(Me.tpStep2_AppType)
        Me.WizardPages.Controls.Add(Me.tpStep3_Options)
        Me.WizardPages.Controls.Add(Me.tpStep4_LLMPrompt)
        Me.WizardPages.Controls.Add(Me.tpStep5_LLMOutput)
        Me.WizardPages.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardPages.Location = New System.Drawing.Point(12, 43)
        Me.WizardPages.Name = "WizardPages"
        Me.WizardPages.SelectedIndex = 0
        Me.WizardPages.Size = New System.Drawing.Size(780, 385)
        Me.WizardPages.TabIndex = 2
        '
        'tpStep1_Describe
        '
        Me.tpStep1_Describe.Controls.Add(Me.txtAppDescription)
        Me.tpStep1_Describe.Controls.Add(Me.lblStep1Title)
        Me.tpStep1_Describe.Controls.Add(Me.btnCopyDescription)
        Me.tpStep1_Describe.Controls.Add(Me.btnAddtoPrePrompt)
        Me.tpStep1_Describe.Controls.Add(Me.lblPromptInstruction)
        Me.tpStep1_Describe.Location = New System.Drawing.Point(4, 25)
        Me.tpStep1_Describe.Name = "tpStep1_Describe"
        Me.tpStep1_Describe.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStep1_Describe.Size = New System.Drawing.Size(772, 356)
        Me.tpStep1_Describe.TabIndex = 0
        Me.tpStep1_Describe.Text = "Step 1: Describe"
        Me.tpStep1_Describe.UseVisualStyleBackColor = True
        '
        'txtAppDescription
        '
        Me.txtAppDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAppDescription.BackColor = System.Drawing.Color.White
        Me.txtAppDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAppDescription.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAppDescription.Location = New System.Drawing.Point(19, 80)
        Me.txtAppDescription.Name = "txtAppDescription"
        Me.txtAppDescription.PastePlainTextOnly = True
        Me.txtAppDescription.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtAppDescription.Size = New System.Drawing.Size(735, 256)
        Me.txtAppDescription.TabIndex = 70
        Me.txtAppDescription.Text = ""
        '
        'lblStep1Title
        '
        Me.lblStep1Title.AutoSize = True
        Me.lblStep1Title.Font = New System.Drawing.Font("JetBrains Mono", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep1Title.Location = New System.Drawing.Point(15, 15)
        Me.lblStep1Title.Name = "lblStep1Title"
        Me.lblStep1Title.Size = New System.Drawing.Size(330, 21)
        Me.lblStep1Title.TabIndex = 0
        Me.lblStep1Title.Text = "Step 1: Describe the Application"
        '
        'btnCopyDescription
        '
        Me.btnCopyDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopyDescription.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnCopyDescription.BackgroundImage = My.Resources.Resources.copy_two_paper_sheets_interface_symbol1
        Me.btnCopyDescription.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnCopyDescription.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCopyDescription.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyDescription.Location = New System.Drawing.Point(669, 46)
        Me.btnCopyDescription.Name = "btnCopyDescription"
        Me.btnCopyDescription.Size = New System.Drawing.Size(40, 23)
        Me.btnCopyDescription.TabIndex = 3
        Me.btnCopyDescription.UseVisualStyleBackColor = False
        '
        'btnAddtoPrePrompt
        '
        Me.btnAddtoPrePrompt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddtoPrePrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAddtoPrePrompt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddtoPrePrompt.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddtoPrePrompt.Location = New System.Drawing.Point(714, 46)
        Me.btnAddtoPrePrompt.Name = "btnAddtoPrePrompt"
        Me.btnAddtoPrePrompt.Size = New System.Drawing.Size(40, 23)
        Me.btnAddtoPrePrompt.TabIndex = 4
        Me.btnAddtoPrePrompt.Text = "+"
        Me.btnAddtoPrePrompt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAddtoPrePrompt.UseVisualStyleBackColor = False
        '
        'lblPromptInstruction
        '
        Me.lblPromptInstruction.AutoSize = True
        Me.lblPromptInstruction.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPromptInstruction.Location = New System.Drawing.Point(16, 50)
        Me.lblPromptInstruction.Name = "lblPromptInstruction"
        Me.lblPromptInstruction.Size = New System.Drawing.Size(360, 17)
        Me.lblPromptInstruction.TabIndex = 1
        Me.lblPromptInstruction.Text = "Describe the application you want to create:"
        '
        'tpStep2_AppType
        '
        Me.tpStep2_AppType.Controls.Add(Me.lblStep2Title)
        Me.tpStep2_AppType.Controls.Add(Me.gbAppType)
        Me.tpStep2_AppType.Location = New System.Drawing.Point(4, 25)
        Me.tpStep2_AppType.Name = "tpStep2_AppType"
        Me.tpStep2_AppType.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStep2_AppType.Size = New System.Drawing.Size(772, 356)
        Me.tpStep2_AppType.TabIndex = 1
        Me.tpStep2_AppType.Text = "Step 2: App Type"
        Me.tpStep2_AppType.UseVisualStyleBackColor = True
        '
        'lblStep2Title
        '
        Me.lblStep2Title.AutoSize = True
        Me.lblStep2Title.Font = New System.Drawing.Font("JetBrains Mono", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep2Title.Location = New System.Drawing.Point(15, 15)
        Me.lblStep2Title.Name = "lblStep2Title"
        Me.lblStep2Title.Size = New System.Drawing.Size(250, 21)
        Me.lblStep2Title.TabIndex = 0
        Me.lblStep2Title.Text = "Step 2: Application Type"
        '
        'gbAppType
        '
        Me.gbAppType.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbAppType.Controls.Add(Me.cmbOtherAppType)
        Me.gbAppType.Controls.Add(Me.rbOtherAppType)
        Me.gbAppType.Controls.Add(Me.rbCSharpWinForms)
        Me.gbAppType.Controls.Add(Me.rbAndroidStudioApplicationKotlin)
        Me.gbAppType.Controls.Add(Me.rbPythonProject)
        Me.gbAppType.Controls.Add(Me.rbHtmlCssJs)
        Me.gbAppType.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.gbAppType.Location = New System.Drawing.Point(19, 45)
        Me.gbAppType.Name = "gbAppType"
        Me.gbAppType.Size = New System.Drawing.Size(732, 295)
        Me.gbAppType.TabIndex = 1
        Me.gbAppType.TabStop = False
        Me.gbAppType.Text = "What kind of application is this?"
        '
        'cmbOtherAppType
        '
        Me.cmbOtherAppType.Enabled = False
        Me.cmbOtherAppType.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.cmbOtherAppType.FormattingEnabled = True
        Me.cmbOtherAppType.Location = New System.Drawing.Point(167, 147)
        Me.cmbOtherAppType.Name = "cmbOtherAppType"
        Me.cmbOtherAppType.Size = New System.Drawing.Size(250, 25)
        Me.cmbOtherAppType.TabIndex = 7
        '
        'rbOtherAppType
        '
        Me.rbOtherAppType.AutoSize = True
        Me.rbOtherAppType.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.rbOtherAppType.Location = New System.Drawing.Point(20, 148)
        Me.rbOtherAppType.Name = "rbOtherAppType"
        Me.rbOtherAppType.Size = New System.Drawing.Size(146, 21)
        Me.rbOtherAppType.TabIndex = 6
        Me.rbOtherAppType.TabStop = True
        Me.rbOtherAppType.Text = "Other (Specify)"
        Me.rbOtherAppType.UseVisualStyleBackColor = True
        '
        'rbCSharpWinForms
        '
        Me.rbCSharpWinForms.AutoSize = True
        Me.rbCSharpWinForms.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.rbCSharpWinForms.Location = New System.Drawing.Point(20, 118)
        Me.rbCSharpWinForms.Name = "rbCSharpWinForms"
        Me.rbCSharpWinForms.Size = New System.Drawing.Size(114, 21)
        Me.rbCSharpWinForms.TabIndex = 3
        Me.rbCSharpWinForms.TabStop = True
        Me.rbCSharpWinForms.Text = "C# WinForms"
        Me.rbCSharpWinForms.UseVisualStyleBackColor = True
        '
        'rbAndroidStudioApplicationKotlin
        '
        Me.rbAndroidStudioApplicationKotlin.AutoSize = True
        Me.rbAndroidStudioApplicationKotlin.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.rbAndroidStudioApplicationKotlin.Location = New System.Drawing.Point(20, 88)
        Me.rbAndroidStudioApplicationKotlin.Name = "rbAndroidStudioApplicationKotlin"
        Me.rbAndroidStudioApplicationKotlin.Size = New System.Drawing.Size(290, 21)
        Me.rbAndroidStudioApplicationKotlin.TabIndex = 2
        Me.rbAndroidStudioApplicationKotlin.TabStop = True
        Me.rbAndroidStudioApplicationKotlin.Text = "Android Studio Application (Java)"
        Me.rbAndroidStudioApplicationKotlin.UseVisualStyleBackColor = True
        '
        'rbPythonProject
        '
        Me.rbPythonProject.AutoSize = True
        Me.rbPythonProject.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.rbPythonProject.Location = New System.Drawing.Point(20, 58)
        Me.rbPythonProject.Name = "rbPythonProject"
        Me.rbPythonProject.Size = New System.Drawing.Size(138, 21)
        Me.rbPythonProject.TabIndex = 1
        Me.rbPythonProject.TabStop = True
        Me.rbPythonProject.Text = "Python Project"
        Me.rbPythonProject.UseVisualStyleBackColor = True
        '
        'rbHtmlCssJs
        '
        Me.rbHtmlCssJs.AutoSize = True
        Me.rbHtmlCssJs.Checked = True
        Me.rbHtmlCssJs.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.rbHtmlCssJs.Location = New System.Drawing.Point(20, 28)
        Me.rbHtmlCssJs.Name = "rbHtmlCssJs"
        Me.rbHtmlCssJs.Size = New System.Drawing.Size(242, 21)
        Me.rbHtmlCssJs.TabIndex = 0
        Me.rbHtmlCssJs.TabStop = True
        Me.rbHtmlCssJs.Text = "Web (HTML, CSS, JavaScript)"
        Me.rbHtmlCssJs.UseVisualStyleBackColor = True
        '
        'tpStep3_Options
        '
        Me.tpStep3_Options.Controls.Add(Me.cmbCustomInstructions)
        Me.tpStep3_Options.Controls.Add(Me.chkCustomInstructions)
        Me.tpStep3_Options.Controls.Add(Me.Label1)
        Me.tpStep3_Options.Controls.Add(Me.chkCreateApplicationScaffold)
        Me.tpStep3_Options.Controls.Add(Me.chkInstallationInstructions)
        Me.tpStep3_Options.Controls.Add(Me.chkDocumentation)
        Me.tpStep3_Options.Controls.Add(Me.cmbPackageManager)
        Me.tpStep3_Options.Controls.Add(Me.cmbDesignPattern)
        Me.tpStep3_Options.Controls.Add(Me.chkCreateUnitTests)
        Me.tpStep3_Options.Controls.Add(Me.chkUseDesignPattern)
        Me.tpStep3_Options.Controls.Add(Me.chkDetailedComments)
        Me.tpStep3_Options.Controls.Add(Me.chkInitializePackageManager)
        Me.tpStep3_Options.Controls.Add(Me.chkGenerateGitIgnore)
        Me.tpStep3_Options.Controls.Add(Me.lblStep3Title)
        Me.tpStep3_Options.Controls.Add(Me.chkGenerateReadme)
        Me.tpStep3_Options.Location = New System.Drawing.Point(4, 25)
        Me.tpStep3_Options.Name = "tpStep3_Options"
        Me.tpStep3_Options.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStep3_Options.Size = New System.Drawing.Size(772, 356)
        Me.tpStep3_Options.TabIndex = 2
        Me.tpStep3_Options.Text = "Step 3: Options"
        Me.tpStep3_Options.UseVisualStyleBackColor = True
        '
        'cmbCustomInstructions
        '
        Me.cmbCustomInstructions.Enabled = False
        Me.cmbCustomInstructions.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.cmbCustomInstructions.FormattingEnabled = True
        Me.cmbCustomInstructions.Items.AddRange(New Object() {"MVC", "MVVM", "MVP", "Clean Architecture"})
        Me.cmbCustomInstructions.Location = New System.Drawing.Point(204, 310)
        Me.cmbCustomInstructions.Name = "cmbCustomInstructions"
        Me.cmbCustomInstructions.Size = New System.Drawing.Size(549, 25)
        Me.cmbCustomInstructions.TabIndex = 14
        '
        'chkCustomInstructions
        '
        Me.chkCustomInstructions.AutoSize = True
        Me.chkCustomInstructions.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.chkCustomInstructions.Location = New System.Drawing.Point(19, 312)
        Me.chkCustomInstructions.Name = "chkCustomInstructions"
        Me.chkCustomInstructions.Size = New System.Drawing.Size(179, 21)
        Me.chkCustomInstructions.TabIndex = 13
        Me.chkCustomInstructions.Text = "Custom Instructions"
        Me.chkCustomInstructions.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(34, 267)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(712, 42)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Create Application Scaffold (IMPORTANT: This will only generate the structure and " &
    "scaffold. Not the actual code.)"
        '
        'chkCreateApplicationScaffold
        '
        Me.chkCreateApplicationScaffold.AutoSize = True
        Me.chkCreateApplicationScaffold.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.chkCreateApplicationScaffold.Location = New System.Drawing.Point(19, 269)
        Me.chkCreateApplicationScaffold.Name = "chkCreateApplicationScaffold"
        Me.chkCreateApplicationScaffold.Size = New System.Drawing.Size(15, 14)
        Me.chkCreateApplicationScaffold.TabIndex = 11
        Me.chkCreateApplicationScaffold.UseVisualStyleBackColor = True
        '
        'chkInstallationInstructions
        '
        Me.chkInstallationInstructions.AutoSize = True
        Me.chkInstallationInstructions.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.chkInstallationInstructions.Location = New System.Drawing.Point(19, 105)
        Me.chkInstallationInstructions.Name = "chkInstallationInstructions"
        Me.chkInstallationInstructions.Size = New System.Drawing.Size(299, 21)
        Me.chkInstallationInstructions.TabIndex = 10
        Me.chkInstallationInstructions.Text = "Generate installation instructions"
        Me.chkInstallationInstructions.UseVisualStyleBackColor = True
        '
        'chkDocumentation
        '
        Me.chkDocumentation.AutoSize = True
        Me.chkDocumentation.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.chkDocumentation.Location = New System.Drawing.Point(19, 80)
        Me.chkDocumentation.Name = "chkDocumentation"
        Me.chkDocumentation.Size = New System.Drawing.Size(203, 21)
        Me.chkDocumentation.TabIndex = 9
        Me.chkDocumentation.Text = "Generate documentation"
        Me.chkDocumentation.UseVisualStyleBackColor = True
        '
        'cmbPackageManager
        '
        Me.cmbPackageManager.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPackageManager.Enabled = False
        Me.cmbPackageManager.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.cmbPackageManager.FormattingEnabled = True
        Me.cmbPackageManager.Items.AddRange(New Object() {"Auto-detect (lets the LLM choose based on app type)", "package.json (Node.js/npm)", "requirements.txt (Python/pip)", "pom.xml (Java/Maven)", "build.gradle (Java/Gradle)", "Gemfile (Ruby)", "composer.json (PHP)", "Cargo.toml (Rust)", "go.mod (Go)", "pubspec.yaml (Dart/Flutter)", "Package.swift (Swift)"})
        Me.cmbPackageManager.Location = New System.Drawing.Point(308, 151)
        Me.cmbPackageManager.Name = "cmbPackageManager"
        Me.cmbPackageManager.Size = New System.Drawing.Size(445, 25)
        Me.cmbPackageManager.TabIndex = 8
        '
        'cmbDesignPattern
        '
        Me.cmbDesignPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDesignPattern.Enabled = False
        Me.cmbDesignPattern.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.cmbDesignPattern.FormattingEnabled = True
        Me.cmbDesignPattern.Items.AddRange(New Object() {"MVC", "MVVM", "MVP", "Clean Architecture"})
        Me.cmbDesignPattern.Location = New System.Drawing.Point(284, 208)
        Me.cmbDesignPattern.Name = "cmbDesignPattern"
        Me.cmbDesignPattern.Size = New System.Drawing.Size(164, 25)
        Me.cmbDesignPattern.TabIndex = 7
        '
        'chkCreateUnitTests
        '
        Me.chkCreateUnitTests.AutoSize = True
        Me.chkCreateUnitTests.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.chkCreateUnitTests.Location = New System.Drawing.Point(19, 236)
        Me.chkCreateUnitTests.Name = "chkCreateUnitTests"
        Me.chkCreateUnitTests.Size = New System.Drawing.Size(227, 21)
        Me.chkCreateUnitTests.TabIndex = 6
        Me.chkCreateUnitTests.Text = "Create unit-test scaffold"
        Me.chkCreateUnitTests.UseVisualStyleBackColor = True
        '
        'chkUseDesignPattern
        '
        Me.chkUseDesignPattern.AutoSize = True
        Me.chkUseDesignPattern.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.chkUseDesignPattern.Location = New System.Drawing.Point(19, 210)
        Me.chkUseDesignPattern.Name = "chkUseDesignPattern"
        Me.chkUseDesignPattern.Size = New System.Drawing.Size(259, 21)
        Me.chkUseDesignPattern.TabIndex = 5
        Me.chkUseDesignPattern.Text = "Use a specific design pattern"
        Me.chkUseDesignPattern.UseVisualStyleBackColor = True
        '
        'chkDetailedComments
        '
        Me.chkDetailedComments.AutoSize = True
        Me.chkDetailedComments.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.chkDetailedComments.Location = New System.Drawing.Point(19, 182)
        Me.chkDetailedComments.Name = "chkDetailedComments"
        Me.chkDetailedComments.Size = New System.Drawing.Size(307, 21)
        Me.chkDetailedComments.TabIndex = 4
        Me.chkDetailedComments.Text = "Write detailed comments in the code"
        Me.chkDetailedComments.UseVisualStyleBackColor = True
        '
        'chkInitializePackageManager
        '
        Me.chkInitializePackageManager.AutoSize = True
        Me.chkInitializePackageManager.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.chkInitializePackageManager.Location = New System.Drawing.Point(19, 155)
        Me.chkInitializePackageManager.Name = "chkInitializePackageManager"
        Me.chkInitializePackageManager.Size = New System.Drawing.Size(283, 21)
        Me.chkInitializePackageManager.TabIndex = 3
        Me.chkInitializePackageManager.Text = "Initialize package manager files"
        Me.chkInitializePackageManager.UseVisualStyleBackColor = True
        '
        'chkGenerateGitIgnore
        '
        Me.chkGenerateGitIgnore.AutoSize = True
        Me.chkGenerateGitIgnore.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.chkGenerateGitIgnore.Location = New System.Drawing.Point(19, 130)
        Me.chkGenerateGitIgnore.Name = "chkGenerateGitIgnore"
        Me.chkGenerateGitIgnore.Size = New System.Drawing.Size(235, 21)
        Me.chkGenerateGitIgnore.TabIndex = 2
        Me.chkGenerateGitIgnore.Text = "Generate a .gitignore file"
        Me.chkGenerateGitIgnore.UseVisualStyleBackColor = True
        '
        'lblStep3Title
        '
        Me.lblStep3Title.AutoSize = True
        Me.lblStep3Title.Font = New System.Drawing.Font("JetBrains Mono", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep3Title.Location = New System.Drawing.Point(15, 15)
        Me.lblStep3Title.Name = "lblStep3Title"
        Me.lblStep3Title.Size = New System.Drawing.Size(270, 21)
        Me.lblStep3Title.TabIndex = 0
        Me.lblStep3Title.Text = "Step 3: Additional Options"
        '
        'chkGenerateReadme
        '
        Me.chkGenerateReadme.AutoSize = True
        Me.chkGenerateReadme.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.chkGenerateReadme.Location = New System.Drawing.Point(19, 55)
        Me.chkGenerateReadme.Name = "chkGenerateReadme"
        Me.chkGenerateReadme.Size = New System.Drawing.Size(227, 21)
        Me.chkGenerateReadme.TabIndex = 1
        Me.chkGenerateReadme.Text = "Generate a README.md file"
        Me.chkGenerateReadme.UseVisualStyleBackColor = True
        '
        'tpStep4_LLMPrompt
        '
        Me.tpStep4_LLMPrompt.Controls.Add(Me.txtFinalLLMPrompt)
        Me.tpStep4_LLMPrompt.Controls.Add(Me.lblPromptReadyForLLM)
        Me.tpStep4_LLMPrompt.Controls.Add(Me.btnCopyFullPrompt)
        Me.tpStep4_LLMPrompt.Controls.Add(Me.lblLLMPromptInstruction_Step4)
        Me.tpStep4_LLMPrompt.Controls.Add(Me.lblStep4Title)
        Me.tpStep4_LLMPrompt.Location = New System.Drawing.Point(4, 25)
        Me.tpStep4_LLMPrompt.Name = "tpStep4_LLMPrompt"
        Me.tpStep4_LLMPrompt.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStep4_LLMPrompt.Size = New System.Drawing.Size(772, 356)
        Me.tpStep4_LLMPrompt.TabIndex = 3
        Me.tpStep4_LLMPrompt.Text = "Step 4: LLM Prompt"
        Me.tpStep4_LLMPrompt.UseVisualStyleBackColor = True
        '
        'txtFinalLLMPrompt
        '
        Me.txtFinalLLMPrompt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFinalLLMPrompt.BackColor = System.Drawing.Color.White
        Me.txtFinalLLMPrompt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFinalLLMPrompt.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFinalLLMPrompt.Location = New System.Drawing.Point(19, 97)
        Me.txtFinalLLMPrompt.Name = "txtFinalLLMPrompt"
        Me.txtFinalLLMPrompt.PastePlainTextOnly = True
        Me.txtFinalLLMPrompt.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtFinalLLMPrompt.Size = New System.Drawing.Size(734, 243)
        Me.txtFinalLLMPrompt.TabIndex = 71
        Me.txtFinalLLMPrompt.Text = ""
        '
        'lblPromptReadyForLLM
        '
        Me.lblPromptReadyForLLM.AutoSize = True
        Me.lblPromptReadyForLLM.Font = New System.Drawing.Font("JetBrains Mono", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPromptReadyForLLM.Location = New System.Drawing.Point(95, 15)
        Me.lblPromptReadyForLLM.Name = "lblPromptReadyForLLM"
        Me.lblPromptReadyForLLM.Size = New System.Drawing.Size(450, 21)
        Me.lblPromptReadyForLLM.TabIndex = 4
        Me.lblPromptReadyForLLM.Text = "Prompt Copied to Clipboard and Ready for LLM"
        '
        'btnCopyFullPrompt
        '
        Me.btnCopyFullPrompt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopyFullPrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnCopyFullPrompt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCopyFullPrompt.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.btnCopyFullPrompt.Location = New System.Drawing.Point(643, 60)
        Me.btnCopyFullPrompt.Name = "btnCopyFullPrompt"
        Me.btnCopyFullPrompt.Size = New System.Drawing.Size(110, 28)
        Me.btnCopyFullPrompt.TabIndex = 2
        Me.btnCopyFullPrompt.Text = "Copy Prompt"
        Me.btnCopyFullPrompt.UseVisualStyleBackColor = False
        '
        'lblLLMPromptInstruction_Step4
        '
        Me.lblLLMPromptInstruction_Step4.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.lblLLMPromptInstruction_Step4.Location = New System.Drawing.Point(16, 50)
        Me.lblLLMPromptInstruction_Step4.Name = "lblLLMPromptInstruction_Step4"
        Me.lblLLMPromptInstruction_Step4.Size = New System.Drawing.Size(583, 66)
        Me.lblLLMPromptInstruction_Step4.TabIndex = 1
        Me.lblLLMPromptInstruction_Step4.Text = "The Prompt for the LLM is ready. Copy the Prompt (below) and PASTE it into your L" &
    "LM. Click Next when you have the output XML ready."
        '
        'lblStep4Title
        '
        Me.lblStep4Title.AutoSize = True
        Me.lblStep4Title.Font = New System.Drawing.Font("JetBrains Mono", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep4Title.Location = New System.Drawing.Point(15, 15)
        Me.lblStep4Title.Name = "lblStep4Title"
        Me.lblStep4Title.Size = New System.Drawing.Size(90, 21)
        Me.lblStep4Title.TabIndex = 0
        Me.lblStep4Title.Text = "Step 4: "
        '
        'tpStep5_LLMOutput
        '
        Me.tpStep5_LLMOutput.Controls.Add(Me.txtGeneratedXML)
        Me.tpStep5_LLMOutput.Controls.Add(Me.btnPasteXMLFromClipboard)
        Me.tpStep5_LLMOutput.Controls.Add(Me.lblLLMOutputInstruction_Step5)
        Me.tpStep5_LLMOutput.Controls.Add(Me.lblStep5Title)
        Me.tpStep5_LLMOutput.Location = New System.Drawing.Point(4, 25)
        Me.tpStep5_LLMOutput.Name = "tpStep5_LLMOutput"
        Me.tpStep5_LLMOutput.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStep5_LLMOutput.Size = New System.Drawing.Size(772, 356)
        Me.tpStep5_LLMOutput.TabIndex = 4
        Me.tpStep5_LLMOutput.Text = "Step 5: Almost Done!"
        Me.tpStep5_LLMOutput.UseVisualStyleBackColor = True
        '
        'txtGeneratedXML
        '
        Me.txtGeneratedXML.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGeneratedXML.BackColor = System.Drawing.Color.White
        Me.txtGeneratedXML.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtGeneratedXML.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGeneratedXML.Location = New System.Drawing.Point(19, 113)
        Me.txtGeneratedXML.Name = "txtGeneratedXML"
        Me.txtGeneratedXML.PastePlainTextOnly = True
        Me.txtGeneratedXML.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtGeneratedXML.Size = New System.Drawing.Size(734, 225)
        Me.txtGeneratedXML.TabIndex = 72
        Me.txtGeneratedXML.Text = ""
        '
        'btnPasteXMLFromClipboard
        '
        Me.btnPasteXMLFromClipboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPasteXMLFromClipboard.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnPasteXMLFromClipboard.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPasteXMLFromClipboard.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.btnPasteXMLFromClipboard.Location = New System.Drawing.Point(575, 45)
        Me.btnPasteXMLFromClipboard.Name = "btnPasteXMLFromClipboard"
        Me.btnPasteXMLFromClipboard.Size = New System.Drawing.Size(178, 28)
        Me.btnPasteXMLFromClipboard.TabIndex = 2
        Me.btnPasteXMLFromClipboard.Text = "Paste from Clipboard"
        Me.btnPasteXMLFromClipboard.UseVisualStyleBackColor = False
        '
        'lblLLMOutputInstruction_Step5
        '
        Me.lblLLMOutputInstruction_Step5.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.lblLLMOutputInstruction_Step5.Location = New System.Drawing.Point(16, 50)
        Me.lblLLMOutputInstruction_Step5.Name = "lblLLMOutputInstruction_Step5"
        Me.lblLLMOutputInstruction_Step5.Size = New System.Drawing.Size(512, 56)
        Me.lblLLMOutputInstruction_Step5.TabIndex = 1
        Me.lblLLMOutputInstruction_Step5.Text = "The Output from the LLM has been pasted (below). If it hasn't been pasted, or you " &
    "want to do it manually, click ""Paste from Clipboard"". Click Complete to complete" &
    " the process." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblStep5Title
        '
        Me.lblStep5Title.AutoSize = True
        Me.lblStep5Title.Font = New System.Drawing.Font("JetBrains Mono", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep5Title.Location = New System.Drawing.Point(15, 15)
        Me.lblStep5Title.Name = "lblStep5Title"
        Me.lblStep5Title.Size = New System.Drawing.Size(210, 21)
        Me.lblStep5Title.TabIndex = 0
        Me.lblStep5Title.Text = "Step 5: Almost Done!"
        '
        'btnPreviousStep
        '
        Me.btnPreviousStep.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPreviousStep.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnPreviousStep.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPreviousStep.Font = New System.Drawing.Font("JetBrains Mono", 11.25!)
        Me.btnPreviousStep.Location = New System.Drawing.Point(579, 441)
        Me.btnPreviousStep.Name = "btnPreviousStep"
        Me.btnPreviousStep.Size = New System.Drawing.Size(100, 32)
        Me.btnPreviousStep.TabIndex = 3
        Me.btnPreviousStep.Text = "<< Back"
        Me.btnPreviousStep.UseVisualStyleBackColor = False
        '
        'btnNextStep
        '
        Me.btnNextStep.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNextStep.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnNextStep.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNextStep.Font = New System.Drawing.Font("JetBrains Mono", 11.25!)
        Me.btnNextStep.Location = New System.Drawing.Point(690, 441)
        Me.btnNextStep.Name = "btnNextStep"
        Me.btnNextStep.Size = New System.Drawing.Size(100, 32)
        Me.btnNextStep.TabIndex = 5
        Me.btnNextStep.Text = "Next >>"
        Me.btnNextStep.UseVisualStyleBackColor = False
        '
        'btnCancelWizard
        '
        Me.btnCancelWizard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelWizard.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnCancelWizard.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelWizard.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancelWizard.Font = New System.Drawing.Font("JetBrains Mono", 11.25!)
        Me.btnCancelWizard.Location = New System.Drawing.Point(13, 441)
        Me.btnCancelWizard.Name = "btnCancelWizard"
        Me.btnCancelWizard.Size = New System.Drawing.Size(100, 32)
        Me.btnCancelWizard.TabIndex = 4
        Me.btnCancelWizard.Text = "Cancel"
        Me.btnCancelWizard.UseVisualStyleBackColor = False
        '
        'FormApplicationWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancelWizard
        Me.ClientSize = New System.Drawing.Size(804, 488)
        Me.Controls.Add(Me.btnCancelWizard)
        Me.Controls.Add(Me.btnNextStep)
        Me.Controls.Add(Me.btnPreviousStep)
        Me.Controls.Add(Me.WizardPages)
        Me.Controls.Add(Me.cmbSelectedProject)
        Me.Controls.Add(Me.lblProjectInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormApplicationWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Application Wizard"
        Me.WizardPages.ResumeLayout(False)
        Me.tpStep1_Describe.ResumeLayout(False)
        Me.tpStep1_Describe.PerformLayout()
        Me.tpStep2_AppType.ResumeLayout(False)
        Me.tpStep2_AppType.PerformLayout()
        Me.gbAppType.ResumeLayout(False)
        Me.gbAppType.PerformLayout()
        Me.tpStep3_Options.ResumeLayout(False)
        Me.tpStep3_Options.PerformLayout()
        Me.tpStep4_LLMPrompt.ResumeLayout(False)
        Me.tpStep4_LLMPrompt.PerformLayout()
        Me.tpStep5_LLMOutput.ResumeLayout(False)
        Me.tpStep5_LLMOutput.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblProjectInfo As Label
    Friend WithEvents cmbSelectedProject As ComboBox
    Friend WithEvents WizardPages As TabControl
    Friend WithEvents tpStep1_Describe As TabPage
    Friend WithEvents tpStep2_AppType As TabPage
    Friend WithEvents tpStep3_Options As TabPage
    Friend WithEvents tpStep4_LLMPrompt As TabPage
    Friend WithEvents tpStep5_LLMOutput As TabPage
    Friend WithEvents btnPreviousStep As Button
    Friend WithEvents btnNextStep As Button
    Friend WithEvents btnCancelWizard As Button
    Friend WithEvents lblStep1Title As Label
    Friend WithEvents lblPromptInstruction As Label
    Friend WithEvents btnAddtoPrePrompt As Button
    Friend WithEvents btnCopyDescription As Button
    Friend WithEvents lblStep2Title As Label
    Friend WithEvents gbAppType As GroupBox
    Friend WithEvents rbHtmlCssJs As RadioButton
    Friend WithEvents rbPythonProject As RadioButton
    Friend WithEvents rbAndroidStudioApplicationKotlin As RadioButton
    Friend WithEvents rbCSharpWinForms As RadioButton
    Friend WithEvents rbOtherAppType As RadioButton
    Friend WithEvents cmbOtherAppType As ComboBox
    Friend WithEvents lblStep3Title As Label
    Friend WithEvents chkGenerateReadme As CheckBox
    Friend WithEvents chkGenerateGitIgnore As CheckBox
    Friend WithEvents lblStep4Title As Label
    Friend WithEvents lblLLMPromptInstruction_Step4 As Label
    Friend WithEvents btnCopyFullPrompt As Button
    Friend WithEvents lblStep5Title As Label
    Friend WithEvents lblLLMOutputInstruction_Step5 As Label
    Friend WithEvents btnPasteXMLFromClipboard As Button
    Friend WithEvents lblPromptReadyForLLM As Label
    Friend WithEvents chkInitializePackageManager As CheckBox
    Friend WithEvents chkDetailedComments As CheckBox
    Friend WithEvents chkUseDesignPattern As CheckBox
    Friend WithEvents chkCreateUnitTests As CheckBox
    Friend WithEvents cmbDesignPattern As ComboBox
    Friend WithEvents cmbPackageManager As ComboBox
    Friend WithEvents chkDocumentation As CheckBox
    Friend WithEvents chkInstallationInstructions As CheckBox
    Friend WithEvents chkCreateApplicationScaffold As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmbCustomInstructions As ComboBox
    Friend WithEvents chkCustomInstructions As CheckBox
    Friend WithEvents txtAppDescription As FlatRichTextBox
    Friend WithEvents txtFinalLLMPrompt As FlatRichTextBox
    Friend WithEvents txtGeneratedXML As FlatRichTextBox
End Class
