Imports System.IO
Imports System.Text
Imports System.Xml

Public Class FormApplicationWizard


    ' Private variables to store information passed from the calling form
    Private currentProjectName As String
    Private projectBasePath As String ' The project's base path

    ' Variables to store initial information pre-filled from the calling form
    Private wizardInitialProjectName As String
    Private wizardInitialProjectType As String
    Private Const STEP_DESCRIBE As Integer = 0
    Private Const STEP_APPTYPE As Integer = 1
    Private Const STEP_OPTIONS As Integer = 2
    Private Const STEP_LLMPROMPT As Integer = 3
    Private Const STEP_LLMOUTPUT As Integer = 4

    Private Const SETTINGS_FILENAME As String = "ApplicationSettings.pfpx"
    Private Const MAX_OTHER_TYPES As Integer = 10
    Private Const MAX_CUSTOM_INSTRUCTIONS As Integer = 10

    ' Timer used to blink the "prompt ready" label
    Private promptReadyBlinkTimer As Timer


    Public Sub New(ByVal projectName As String, ByVal basePath As String, ByVal initialNameOnly As String, ByVal initialTypeOnly As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        currentProjectName = projectName
        projectBasePath = basePath ' Store the base path
        wizardInitialProjectName = initialNameOnly
        wizardInitialProjectType = initialTypeOnly


    End Sub
    Private Sub FormApplicationWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only a folder that exists and has at least one entry triggers the warning. A missing or
        ' empty folder goes straight to setup.
        If Directory.Exists(projectBasePath) AndAlso Directory.EnumerateFileSystemEntries(projectBasePath).Any() Then
            ' The directory exists and contains files or folders. Show a warning and abort.
            If CustomMessageBox.ShowMessage($"The selected project directory '{projectBasePath}' is not empty. " & "Proceeding with the 'Application Wizard' might overwrite existing files." &
               Environment.NewLine & Environment.NewLine & "Do you want to continue?",
               "Project Not Empty",
               False, 5000,
               CustomMessageBox.MessageType.ErrorMessage) <> DialogResult.OK Then
                ' Exits before the title bar, fonts and settings are applied, so a declined dialog
                ' skips all of that setup.
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
                Exit Sub
            End If
        End If
        ' Apply custom title bar (always for dialogs)
        Utils.CustomTitleBar(Me, Utils.TitleBarType.Dialog, True)
        ' Load the custom font
        Utils.LoadCustomFont()
        ' Apply the custom font to all controls
        Utils.ApplyCustomFontToAllControls(Me)
        ' Apply button state handlers mimicking MainForm controls
        Utils.ApplyButtonStateHandler(btnPreviousStep)
        Utils.ApplyButtonStateHandler(btnNextStep)
        Utils.ApplyButtonStateHandler(btnCancelWizard)
        Utils.ApplyButtonStateHandler(btnCopyDescription) ' Apply to app description control
        Utils.ApplyButtonStateHandler(btnAddtoPrePrompt) ' Apply to app description control
        Utils.ApplyButtonStateHandler(btnCopyFullPrompt) ' Apply to LLM prompt control
        Utils.ApplyButtonStateHandler(btnPasteXMLFromClipboard) ' Apply to XML paste control

        ' --- Populate Project Selector ComboBox ---
        ' Add the current project name to the combo box
        cmbSelectedProject.Items.Add(currentProjectName)
        cmbSelectedProject.SelectedIndex = 0 ' Select the project name item
        ' Assuming we are always scaffolding the selected project in this dialog context
        cmbSelectedProject.Enabled = False ' Disable the combo box
        ' --- End Populate Project Selector ComboBox ---

        ' Ensure the wizard controls are visible, matching the main form layout
        WizardPages.Appearance = TabAppearance.Normal
        WizardPages.SizeMode = TabSizeMode.Normal


        ' Must run before the pre-fill below. It clears cmbOtherAppType's items, which would
        ' otherwise wipe an initial Other type inserted there. The radio choices made below then
        ' replace whatever type it restored.
        LoadApplicationTypeSettings()

        ' Pre-fill based on initial info passed from the calling form
        ' Pre-fill the description text box
        If Not String.IsNullOrWhiteSpace(wizardInitialProjectName) Then
            txtAppDescription.Text = $"Create a {wizardInitialProjectName} that does the following ..." ' Start with the project name
            txtAppDescription.AppendText(Environment.NewLine & Environment.NewLine) ' Append empty lines
            ' Set the cursor to the end of the text
            txtAppDescription.SelectionStart = txtAppDescription.Text.Length
        End If


        ' Pre-select the application type based on the initial type
        Select Case wizardInitialProjectType
            Case "Web (HTML, CSS, JavaScript)"
                rbHtmlCssJs.Checked = True
            Case "Python Project"
                rbPythonProject.Checked = True
            Case "Android Studio Application (Java)"
                rbAndroidStudioApplicationKotlin.Checked = True
            Case "C# Windows Forms Application"
                rbCSharpWinForms.Checked = True
            Case Else
                ' Any non-empty type that is not one of the four known labels is treated as a
                ' custom Other type. For example, "Electron" checks Other and sets the combo text
                ' to "Electron".
                If Not String.IsNullOrWhiteSpace(wizardInitialProjectType) Then
                    ' Assume it's a custom 'Other' type if not one of the above and not empty
                    rbOtherAppType.Checked = True
                    cmbOtherAppType.Text = wizardInitialProjectType
                    ' Add to the dropdown if not already there
                    If Not cmbOtherAppType.Items.Contains(wizardInitialProjectType) Then
                        ' Inserted at the top so the initial type is first in the dropdown.
                        ' SaveApplicationTypeSettings drops from index 0 when the list is full, so
                        ' this entry is the first to go.
                        cmbOtherAppType.Items.Insert(0, wizardInitialProjectType) ' Add the actual type name to the top
                    End If
                Else
                    rbHtmlCssJs.Checked = True ' Default selection
                End If
        End Select

        ' Ensure initial state of controls is updated after settings load and pre-fill
        UpdateWizardControls()

        txtAppDescription.Focus()

    End Sub

    ''' <summary>
    ''' Restarts the blink sequence. Any running timer is stopped and disposed first, so only one
    ''' timer toggles the label. Six ticks at 300 ms (about 1.8 s) make three hide/show cycles, and
    ''' the label ends visible.
    ''' </summary>
    Private Sub BlinkLabelText(label As Label)
        ' Stop the timer if it's already running to reset the blink sequence
        If promptReadyBlinkTimer IsNot Nothing Then
            promptReadyBlinkTimer.Stop()
            promptReadyBlinkTimer.Dispose()
        End If

        ' Set up a timer to toggle the label's visibility
        promptReadyBlinkTimer = New Timer()
        promptReadyBlinkTimer.Interval = 300 ' Blink interval in milliseconds

        Dim blinkCount As Integer = 0
        Dim shouldBeVisible As Boolean = True ' Start visible; the first tick hides the text

        ' Make visible immediately
        label.Visible = True
        AddHandler promptReadyBlinkTimer.Tick,
            Sub(s, ev)
                shouldBeVisible = Not shouldBeVisible ' Toggle visibility state
                label.Visible = shouldBeVisible ' Toggle visibility state
                blinkCount += 1
                ' Blink 3 times (6 ticks)
                If blinkCount >= 6 Then
                    ' The sixth tick has already shown the label; this line also covers the case
                    ' where the label was hidden when blinking began.
                    label.Visible = True ' Ensure text is visible at the end
                    promptReadyBlinkTimer.Stop()
                    promptReadyBlinkTimer.Dispose()
                End If
            End Sub

        ' Start the blink sequence
        promptReadyBlinkTimer.Start()
    End Sub


    ''' <summary>
    ''' The combo boxes' enabled state is refreshed only on their own page. Index 4 is the last
    ''' page, where Next becomes Complete with a green background.
    ''' </summary>
    Private Sub UpdateWizardControls()
        Dim currentPageIndex As Integer = WizardPages.SelectedIndex

        ' Enable/disable navigation buttons based on the current page
        ' The Back button is only available after the first step; Next is always enabled
        btnPreviousStep.Enabled = currentPageIndex > STEP_DESCRIBE
        btnNextStep.Enabled = True ' Always enabled

        ' Handle the final 'Complete' step button state and appearance
        If currentPageIndex = STEP_LLMOUTPUT Then ' Final Step
            btnNextStep.Text = "Complete"
            btnNextStep.BackColor = Color.FromArgb(192, 255, 192) ' Light green background
        Else
            btnNextStep.Text = "Next >>"
            btnNextStep.BackColor = Color.FromArgb(224, 224, 224)
        End If

        ' Handle specific controls based on the current page (in case they need to be active based on previous selection)
        If currentPageIndex = STEP_APPTYPE Then ' App Type Step
            ' Enable/Disable cmbOtherAppType based on rbOtherAppType selection in Step 2
            cmbOtherAppType.Enabled = rbOtherAppType.Checked
        End If
        If currentPageIndex = STEP_OPTIONS Then
            ' Enable/Disable the option-related comboboxes
            cmbPackageManager.Enabled = chkInitializePackageManager.Checked
            cmbCustomInstructions.Enabled = chkCustomInstructions.Checked

        End If
    End Sub


    ''' <summary>
    ''' Validates the page being left before moving forward. Leaving Step 2 saves the type settings
    ''' every time. Leaving Step 3 rebuilds the prompt, replacing any edits made in
    ''' txtFinalLLMPrompt.
    ''' </summary>
    Private Sub btnNextStep_Click(sender As Object, e As EventArgs) Handles btnNextStep.Click
        Dim currentPageIndex As Integer = WizardPages.SelectedIndex

        ' Validation Checks (before proceeding)
        If currentPageIndex = STEP_DESCRIBE Then
            If String.IsNullOrWhiteSpace(txtAppDescription.Text) Then
                CustomMessageBox.ShowMessage("Please describe the application before proceeding.",
                               "Input Required", True,
                               3000,
                               CustomMessageBox.MessageType.Warning)
                Exit Sub
            End If
        ElseIf currentPageIndex = STEP_APPTYPE Then
            If rbOtherAppType.Checked AndAlso String.IsNullOrWhiteSpace(cmbOtherAppType.Text) Then
                CustomMessageBox.ShowMessage("Please specify the 'Other' application type or select a different option.",
                               "Input Required", True,
                               3000,
                               CustomMessageBox.MessageType.Warning)
                Exit Sub
            End If
            ' --- Save settings when clicking Next from Step 2 ---
            SaveApplicationTypeSettings()
            ' --- End Save Settings ---
        ElseIf currentPageIndex = STEP_OPTIONS Then
            ' Generate the full prompt *before* moving to Step 4
            GenerateFullPromptForLLM() ' This calls HandleCustomInstructionSaving internally
        ElseIf currentPageIndex = STEP_LLMPROMPT Then ' Validation when clicking Next *from* Step 4 (LLM Prompt)

            ' Check if user has copied anything yet
            If Clipboard.ContainsText Then
                ' Leaving Step 4 requires the clipboard to hold both the opening and closing
                ' ProjectScaffold tags. The content is only checked here; it is not stored.
                Dim clipboardText As String = Clipboard.GetText()

                ' Check if it contains the required tags
                If clipboardText.Contains("<ProjectScaffold") AndAlso clipboardText.Contains("</ProjectScaffold>") Then
                    ' It seems to contain the XML structure, let's blink
                    BlinkButtonBorder(btnNextStep)
                Else
                    ' Clipboard has text, but not the expected XML structure
                    CustomMessageBox.ShowMessage("Please ensure you've copied the correct XML output from your LLM. The clipboard content should start with <ProjectScaffold> tags or else the Wizard cannot create your application. ",
                                   "Invalid Content", True,
                                   8000,
                                   CustomMessageBox.MessageType.ErrorMessage)
                    Exit Sub
                End If
            Else
                ' Clipboard is empty or doesn't contain text
                CustomMessageBox.ShowMessage("Your clipboard is empty. Please copy the LLM output containing <ProjectScaffold> tags before proceeding.",
                               "Empty Clipboard", True,
                               5000,
                               CustomMessageBox.MessageType.Warning)
                Exit Sub ' Prevent navigation
            End If
        End If

        ' Handle navigation for next steps
        If currentPageIndex < WizardPages.TabCount - 1 Then
            ' Moving to a new page raises WizardPages_SelectedIndexChanged, which also calls
            ' UpdateWizardControls, so the call below runs a second time.
            WizardPages.SelectedIndex += 1
            UpdateWizardControls() ' Update controls for the new page
        ElseIf currentPageIndex = STEP_LLMOUTPUT Then   ' If on the last page, handle completion
            ' Reached only on the last page (TabCount - 1 = 4). On success the dialog closes with
            ' OK; on failure it stays open so the XML can be corrected.
            HandleGenerateProjectScaffoldAndCode()
        End If
    End Sub

    Private Sub btnPreviousStep_Click(sender As Object, e As EventArgs) Handles btnPreviousStep.Click
        Dim currentPageIndex As Integer = WizardPages.SelectedIndex
        ' Handle navigation for previous steps
        If currentPageIndex > STEP_DESCRIBE Then
            WizardPages.SelectedIndex -= 1
            UpdateWizardControls() ' Update controls for the new page
        End If
    End Sub

    Private Sub btnCancelWizard_Click(sender As Object, e As EventArgs) Handles btnCancelWizard.Click
        ' Allow the user to cancel the wizard
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ' --- Helper Functions to Gather Information ---

    ' Function to determine the selected application type string for the LLM prompt
    Private Function GetSelectedAppType() As String
        ' These labels go into the prompt text. The Select Case in Load maps the same four strings
        ' back to radio buttons.
        If rbHtmlCssJs.Checked Then Return "Web (HTML, CSS, JavaScript)"
        If rbPythonProject.Checked Then Return "Python Project"
        If rbAndroidStudioApplicationKotlin.Checked Then Return "Android Studio Application (Java)"
        If rbCSharpWinForms.Checked Then Return "C# Windows Forms Application"
        If rbOtherAppType.Checked AndAlso Not String.IsNullOrWhiteSpace(cmbOtherAppType.Text) Then
            ' Example: Other with text " Electron " gives "Electron application". Blank Other text
            ' falls through to "Generic Application".
            Return cmbOtherAppType.Text.Trim() & " application" ' "Other" means "application of type Other"
        End If
        Return "Generic Application" ' Fallback
    End Function

    ' Function to handle custom instruction saving logic
    Private Sub HandleCustomInstructionSaving()
        If chkCustomInstructions.Checked AndAlso Not String.IsNullOrWhiteSpace(cmbCustomInstructions.Text) Then
            Dim newInstruction As String = cmbCustomInstructions.Text.Trim()
            ' Contains uses exact string equality, so an instruction differing only in case or
            ' inner spacing is stored as a separate entry. The settings file is written only when
            ' a new entry is added.
            If Not cmbCustomInstructions.Items.Contains(newInstruction) Then
                ' Add new instruction to the start of the list
                cmbCustomInstructions.Items.Insert(0, newInstruction)
                ' Ensure the list doesn't exceed the maximum limit
                If cmbCustomInstructions.Items.Count > MAX_CUSTOM_INSTRUCTIONS Then
                    ' Custom instructions are newest first, so removing the last item drops the
                    ' oldest. With MAX_CUSTOM_INSTRUCTIONS = 10, the eleventh addition removes the
                    ' entry at index 9.
                    cmbCustomInstructions.Items.RemoveAt(cmbCustomInstructions.Items.Count - 1)
                End If
                ' Save the updated instructions
                SaveCustomInstructionsSettings()
            End If
        End If
    End Sub

    ' Function to generate the full prompt for the LLM (Step 3)
    Private Sub GenerateFullPromptForLLM()
        ' --- Handle Custom Instruction saving logic first ---
        HandleCustomInstructionSaving()
        ' --- End Custom Instruction saving logic ---

        Dim description As String = txtAppDescription.Text.Trim()
        Dim appType As String = GetSelectedAppType()

        ' Get selected options
        Dim generateReadme As Boolean = chkGenerateReadme.Checked
        Dim generateInstallInstructions As Boolean = chkInstallationInstructions.Checked
        Dim generateDocumentation As Boolean = chkDocumentation.Checked
        Dim generateGitIgnore As Boolean = chkGenerateGitIgnore.Checked
        Dim initializePackageManager As Boolean = chkInitializePackageManager.Checked
        Dim detailedComments As Boolean = chkDetailedComments.Checked
        Dim useDesignPattern As Boolean = chkUseDesignPattern.Checked
        Dim createUnitTests As Boolean = chkCreateUnitTests.Checked
        Dim createApplicationScaffold As Boolean = chkCreateApplicationScaffold.Checked
        Dim customInstructions As Boolean = chkCustomInstructions.Checked


        ' Build the additional requirements string based on selected options
        Dim sbAdditionalRequirements As New StringBuilder()
        sbAdditionalRequirements.AppendLine($"I want to create a {appType}.")
        sbAdditionalRequirements.AppendLine("Application Description:")
        sbAdditionalRequirements.AppendLine(description)
        sbAdditionalRequirements.AppendLine()
        sbAdditionalRequirements.AppendLine("Additional Requirements:")

        ' Include the selected custom instruction if the checkbox is checked
        If customInstructions AndAlso Not String.IsNullOrWhiteSpace(cmbCustomInstructions.Text) Then
            sbAdditionalRequirements.AppendLine($"- {cmbCustomInstructions.Text.Trim()}")
        End If
        If generateReadme Then sbAdditionalRequirements.AppendLine("- Include a README.md file in the project structure.")
        If generateInstallInstructions Then sbAdditionalRequirements.AppendLine("- Include installation instructions.")
        If generateDocumentation Then sbAdditionalRequirements.AppendLine("- Include documentation for this project, and add it to the project structure.")
        If generateGitIgnore Then sbAdditionalRequirements.AppendLine($"- Include a suitable .gitignore file for a {appType}.")

        Dim requestedOutputFormat As String
        Dim strictCdataPolicy As String
        Dim finalPrompt As String

        ' Include Initialize Package Manager logic
        If initializePackageManager Then
            Dim selectedPackageManager As String = If(cmbPackageManager.SelectedItem?.ToString(), "Auto-detect")
            ' This must equal the first designer item character for character. Other items are
            ' reduced to the text before "(", for example "pom.xml (Java/Maven)" gives "pom.xml".
            If selectedPackageManager = "Auto-detect (lets the LLM choose based on app type)" Then
                sbAdditionalRequirements.AppendLine("- Initialize appropriate package manager files (e.g., package.json for Node.js, requirements.txt for Python, pom.xml for Maven, etc.) based on the application type.")
            Else
                ' Extract the relevant part of the package manager string (e.g., "pom.xml" from "pom.xml (Java/Maven)")
                Dim pmCoreName As String = selectedPackageManager.Split("("c)(0).Trim()
                sbAdditionalRequirements.AppendLine($"- Initialize a {pmCoreName} file for package management.")
            End If
        End If

        ' Include Detailed Comments logic
        If detailedComments Then
            sbAdditionalRequirements.AppendLine("- Write detailed comments throughout the generated code to explain its functionality, purpose, and logic.")
        End If

        ' Include Use Design Pattern logic
        If useDesignPattern Then
            If cmbDesignPattern.SelectedItem IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(cmbDesignPattern.Text) Then
                Dim selectedPattern As String = cmbDesignPattern.Text
                If selectedPattern = "Other (Specify in Description)" Then
                    sbAdditionalRequirements.AppendLine("- Structure the application using a specific design pattern as detailed in the application description.")
                Else
                    sbAdditionalRequirements.AppendLine($"- Structure the application using the {selectedPattern} design pattern.")
                End If
            Else
                sbAdditionalRequirements.AppendLine("- Structure the application using a relevant design pattern (e.g., MVC, MVVM, MVP) suitable for the specified application type.")
            End If
        End If

        ' Include Create Unit-Test Scaffold logic
        If createUnitTests Then
            sbAdditionalRequirements.AppendLine("- Create a basic unit test scaffold with example tests for the core functionality.")
        End If

        ' Include Create Application Scaffold logic
        If createApplicationScaffold Then
            sbAdditionalRequirements.AppendLine("- This is a scaffold-only request. Generate the full project structure including files. However, for the files, DON'T write the actual code. Instead, write a general comment at the start of the file explaining what the code should do. I repeat ONLY the comments, DO NOT WRITE ANY CODE!")
        End If

        ' Save prompt to history
        ' This saves the core request info, not the detailed structure/code instructions
        Utils.SavePromptHistory(description)

        ' Construct the detailed structure request with XML format and code
        If createApplicationScaffold Then
            requestedOutputFormat = "IMPORTANT: Generate the project file/folder structure AND placeholder comments based on the request above." & Environment.NewLine &
                            "Output ONLY the structure and comments as a single, valid XML document." & Environment.NewLine &
                            "DO Not create a rendered HTML demo in the artifact preview - I need ONLY the raw project structure." & Environment.NewLine &
                            "Use a root element named '<ProjectScaffold>'." & Environment.NewLine &
                            "Represent folders using '<Folder name=""FolderName"">'." & Environment.NewLine &
                            "Represent files using '<File name=""FileName.ext"">'. NEST ONLY a placeholder comment describing the file's purpose within its corresponding <File> tag, enclosed in a CDATA section like this: <![CDATA[...your comment here...]]>. DO NOT generate any code." & Environment.NewLine &
                            "Example:" & Environment.NewLine &
                            "<File name=""example.js""><![CDATA[" & Environment.NewLine &
                            $"// This file will contain JavaScript functions for handling user interactions on the main page.{Environment.NewLine}" &
                            "]]></File>" & Environment.NewLine &
                            "Ensure proper nesting of folders And files." & Environment.NewLine &
                            "DO Not include any other text, explanations, markdown formatting, Or code blocks outside the single XML structure." & Environment.NewLine & Environment.NewLine &
                            "--- XML STRUCTURE START ---" & Environment.NewLine &
                            "[Your XML Output Here]" & Environment.NewLine &
                            "--- XML STRUCTURE END ---"
        Else
            ' In the interpolated string below, "{{" and "}}" produce literal braces. The example
            ' in the prompt therefore reads "function greet(name) {" … "}".
            requestedOutputFormat = "IMPORTANT: Generate the project file/folder structure AND code content based on the request above." & Environment.NewLine &
                            "Output ONLY the structure and code as a single, valid XML document." & Environment.NewLine &
                            "DO Not create a rendered HTML demo in the artifact preview - I need ONLY the raw project structure.." & Environment.NewLine &
                            "Use a root element named '<ProjectScaffold>'." & Environment.NewLine &
                            "Represent folders using '<Folder name=""FolderName"">'." & Environment.NewLine &
                            "Represent files using '<File name=""FileName.ext"">'. NEST the actual code content for each file within its corresponding <File> tag, enclosed in a CDATA section like this: <![CDATA[...your code here...]]>." & Environment.NewLine &
                            "Example:" & Environment.NewLine &
                            "<File name=""example.js""><![CDATA[" & Environment.NewLine &
                        $"function greet(name) {{{Environment.NewLine}  console.log('Hello, ' + name + '!');{Environment.NewLine}}}{Environment.NewLine}" &
                            "]]></File>" & Environment.NewLine &
                            "Ensure proper nesting of folders And files." & Environment.NewLine &
                            "DO Not include any other text, explanations, markdown formatting, Or code blocks outside the single XML structure." & Environment.NewLine & Environment.NewLine &
                            "--- XML STRUCTURE START ---" & Environment.NewLine &
                            "[Your XML Output Here]" & Environment.NewLine &
                            "--- XML STRUCTURE END ---"
        End If
        strictCdataPolicy = "STRICT CDATA POLICY:" & Environment.NewLine &
                "- Absolutely no whitespace (no spaces/tabs/CR/LF) immediately after '<![CDATA['." & Environment.NewLine &
                "- Start file content right away (for XML, the very first char is '<')." & Environment.NewLine &
                "- No BOM, no blank line at the top, and no whitespace before ']]>'." & Environment.NewLine &
                "Correct example (note there is no newline after CDATA starts):" & Environment.NewLine &
                "<File name=""example.xml""><![CDATA[<?xml version=""1.0"" encoding=""utf-8""?><root/>]]></File>"
        ' The CDATA policy is added after either format block, so it is the last instruction in
        ' the prompt whichever branch ran.
        requestedOutputFormat = requestedOutputFormat & Environment.NewLine & strictCdataPolicy

        ' Assemble the complete prompt for the LLM
        finalPrompt = sbAdditionalRequirements.ToString() &
                      Environment.NewLine &
                      requestedOutputFormat

        ' Display the prompt in the relevant control (e.g., for user review or manual copy)
        txtFinalLLMPrompt.Text = finalPrompt

        ' Copy it to the clipboard for convenience
        Try
            ' Clipboard.SetText throws ArgumentNullException on null or empty text, hence the
            ' guard. Other clipboard failures, such as the clipboard being held by another
            ' process, land in the Catch.
            If Not String.IsNullOrWhiteSpace(finalPrompt) Then
                Clipboard.SetText(finalPrompt)
                ' Add visual feedback
                BlinkLabelText(lblPromptReadyForLLM)
            End If
        Catch ex As Exception
            CustomMessageBox.ShowMessage($"Could not copy prompt to clipboard: {ex.Message}",
                           "Clipboard Error", True,
                           5000,
                           CustomMessageBox.MessageType.Warning)
        End Try
    End Sub

    Private Function SanitizeTopOfFile(content As String, fileName As String) As String
        ' Null or empty content is returned unchanged, so a File element with no content becomes
        ' an empty file.
        If String.IsNullOrEmpty(content) Then Return content

        ' Remove UTF-8 BOM if present at the very beginning
        If content.Length > 0 AndAlso AscW(content(0)) = &HFEFF Then
            ' Drops a single leading U+FEFF (a BOM that the LLM put inside the CDATA text), so the
            ' written file starts with real content. Only one such character at position 0 is
            ' removed.
            content = content.Substring(1)
        End If


        Return content
    End Function

    ' Handles generation of project structure and code from XML
    Private Sub HandleGenerateProjectScaffoldAndCode()
        ' Note that txtGeneratedXML is the output from the LLM

        Dim llmOutputXml As String = txtGeneratedXML.Text.Trim()
        If String.IsNullOrWhiteSpace(llmOutputXml) Then
            CustomMessageBox.ShowMessage("Please paste the generated XML structure (including code in CDATA) from the LLM.",
                           "Input Required", True,
                           3000,
                           CustomMessageBox.MessageType.Warning)
            Exit Sub
        End If
        ' Next, remove XML delimiters
        llmOutputXml = RemoveXmlDelimiters(llmOutputXml)

        ' Now, parse the cleaned XML to create the project structure and code
        Me.Cursor = Cursors.WaitCursor ' Indicate processing
        ' An empty string from RemoveXmlDelimiters, or malformed XML, makes XDocument.Parse throw
        ' XmlException. The Catch below reports it. Finally restores the cursor even when the root
        ' check exits early.
        Try
            ' Parse the XML to get the root element and create the project structure
            Dim xDoc As XDocument = XDocument.Parse(llmOutputXml)
            Dim rootElement As XElement = xDoc.Root

            ' The name check is case-sensitive, unlike the extraction, so "<projectscaffold>" gets
            ' through RemoveXmlDelimiters but is rejected here.
            If rootElement Is Nothing OrElse rootElement.Name.LocalName <> "ProjectScaffold" Then
                Dim actualRootName As String = If(rootElement IsNot Nothing, rootElement.Name.LocalName, "none (root element is missing or XML is empty after parsing)")
                CustomMessageBox.ShowMessage(
                    $"The XML (generated from the LLM) is structurally invalid. The root element should be '<ProjectScaffold>', but found '<{actualRootName}>'. Please check the LLM output.",
                    "Invalid XML Structure",
                    True,
                    7000,
                    CustomMessageBox.MessageType.ErrorMessage)
                Exit Sub
            End If
            ' Creates projectBasePath itself if it is missing. The success message below is shown
            ' even when items with unusable names were skipped; a failed write goes to the Catch.
            CreateStructureAndCodeFromXml(rootElement, projectBasePath)

            CustomMessageBox.ShowMessage(
                $"Congratulations! Your fully-formed application has been created successfully under:{Environment.NewLine}{projectBasePath}",
                "Success",
                True,
                5000,
                CustomMessageBox.MessageType.Success)

            ' Close the dialog upon successful completion
            Me.DialogResult = DialogResult.OK ' Set dialog result to OK
            Me.Close() ' Close the dialog

        Catch ex As Exception
            CustomMessageBox.ShowMessage($"Error processing XML or creating structure/code: {ex.Message}",
                           "Error",
                           True,
                           8000,
                CustomMessageBox.MessageType.ErrorMessage)
        Finally
            Me.Cursor = Cursors.Default ' Reset cursor
        End Try
    End Sub

    ' Function to remove xml delimiters
    Private Function RemoveXmlDelimiters(ByVal input As String) As String
        ' Cuts the LLM answer down to the span from the first "<ProjectScaffold" to the last
        ' "</ProjectScaffold>", dropping chat text or code fences around it. Example:
        ' "Sure!\n```xml\n<ProjectScaffold>…</ProjectScaffold>\n```" keeps only the element. The
        ' search ignores case. A missing opening tag, or a closing tag missing or placed before it
        ' (LastIndexOf gives -1), yields an empty string.
        Dim rootElementName As String = "ProjectScaffold"
        Dim startTag As String = "<" & rootElementName
        Dim endTag As String = "</" & rootElementName & ">"

        ' Find the start position
        Dim startPos As Integer = input.IndexOf(startTag, StringComparison.OrdinalIgnoreCase)

        ' If the opening tag is missing, return empty string.
        If startPos < 0 Then Return String.Empty

        ' Find the end position
        Dim endPos As Integer = input.LastIndexOf(endTag, StringComparison.OrdinalIgnoreCase)

        ' Validate that a closing tag is present and appears after the opening tag.
        If endPos < startPos Then Return String.Empty

        ' Compute the end index for the substring (include the closing tag).
        Dim endIndex As Integer = endPos + endTag.Length

        ' Extract the text between the two tags and trim any extra whitespace.
        Return input.Substring(startPos, endIndex - startPos).Trim()
    End Function

    ''' <summary>
    ''' Walks the XML recursively and mirrors it on disk under currentPath. Each child is handled in
    ''' its own Try, so a failed item is logged and passed on to the caller, which reports it.
    ''' Elements other than Folder or File are path-checked but create nothing.
    ''' </summary>
    Private Sub CreateStructureAndCodeFromXml(parentElement As XElement, currentPath As String)
        ' Ensure the current directory exists
        If Not System.IO.Directory.Exists(currentPath) Then
            System.IO.Directory.CreateDirectory(currentPath)
        End If

        For Each childElement As XElement In parentElement.Elements()
            Dim itemName As String = childElement.Attribute("name")?.Value
            If String.IsNullOrWhiteSpace(itemName) Then
                Console.WriteLine($"Skipping element without a name attribute under '{currentPath}'.")
                Continue For
            End If

            ' Sanitize the item name before combining with the path
            itemName = String.Join("_", itemName.Split(System.IO.Path.GetInvalidFileNameChars()))

            ' Ensure itemName is not empty after sanitization
            If String.IsNullOrWhiteSpace(itemName) Then
                Console.WriteLine($"Skipping element with invalid name after sanitization under '{currentPath}'. Original: {childElement.Attribute("name")?.Value}")
                Continue For
            End If


            ' Invalid file-name characters were replaced by '_' above, and both slash kinds are
            ' among them, so "src/app.js" becomes "src_app.js" and can never form a subpath. Names
            ' like ".." or "." survive that step; they resolve to the parent or to the folder
            ' itself, and the IsPathUnderFolder check below rejects both.
            Dim fullPath As String = System.IO.Path.Combine(currentPath, itemName)

            ' Basic error handling for path issues
            Try
                ' Only create items that resolve to a location directly beneath the current folder
                If Not IsPathUnderFolder(fullPath, currentPath) Then
                    Console.WriteLine($"Skipping element whose name resolves outside '{currentPath}'. Original: {childElement.Attribute("name")?.Value}")
                    Continue For
                End If

                If childElement.Name.LocalName = "Folder" Then
                    System.IO.Directory.CreateDirectory(fullPath)
                    ' Recursively process child elements (subfolders and files)
                    CreateStructureAndCodeFromXml(childElement, fullPath)
                ElseIf childElement.Name.LocalName = "File" Then
                    ' Value concatenates all descendant text and CDATA nodes, so any text nested
                    ' deeper inside a File element is merged into the written content.
                    Dim fileContent As String = childElement.Value
                    ' Sanitize the top of the file content to prevent any corruption
                    fileContent = SanitizeTopOfFile(fileContent, itemName)
                    ' Write the file content into the file as UTF8 without BOM.
                    Dim utf8NoBom As New System.Text.UTF8Encoding(False)
                    ' Writes UTF-8 without a BOM and replaces any existing file of the same name.
                    ' This is the overwrite the non-empty-folder warning in Load refers to.
                    System.IO.File.WriteAllText(fullPath, fileContent, utf8NoBom)
                End If
            Catch ioEx As System.IO.IOException
                Console.WriteLine($"IO Error creating '{fullPath}': {ioEx.Message}")
                Throw ' The caller reports the failure instead of success.
            Catch securityEx As System.Security.SecurityException
                Console.WriteLine($"Security Error creating '{fullPath}': {securityEx.Message}")
                Throw
            Catch ex As Exception
                Console.WriteLine($"General Error creating '{fullPath}': {ex.Message}")
                Throw
            End Try
        Next
    End Sub


    ''' <summary>
    ''' Returns True only for a path strictly inside the folder. The folder gets a trailing
    ''' separator, so "C:\Proj" becomes "C:\Proj\". Then "C:\Proj\src" passes, while "C:\Project2"
    ''' (a shared prefix without the separator) and "C:\Proj" itself (equal length) fail. The
    ''' comparison ignores case, matching Windows paths.
    ''' </summary>
    Private Function IsPathUnderFolder(candidatePath As String, folderPath As String) As Boolean
        Dim folderFull As String = System.IO.Path.GetFullPath(folderPath).TrimEnd(System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
        Dim candidateFull As String = System.IO.Path.GetFullPath(candidatePath)
        Return candidateFull.Length > folderFull.Length AndAlso candidateFull.StartsWith(folderFull, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub WizardPages_SelectedIndexChanged(sender As Object, e As EventArgs) Handles WizardPages.SelectedIndexChanged
        ' This is called when the user clicks a tab header, or when we select a page programmatically.
        UpdateWizardControls() ' Update button states
        ' On the LLM Output step, paste the clipboard text if the textbox is still empty
        If WizardPages.SelectedIndex = STEP_LLMOUTPUT Then
            ' Auto-paste fills only an empty box. A newer LLM answer must be pasted with the
            ' button or by hand, otherwise the earlier text is used.
            If Clipboard.ContainsText AndAlso String.IsNullOrWhiteSpace(txtGeneratedXML.Text) Then
                txtGeneratedXML.Text = Clipboard.GetText()
            End If
        End If
    End Sub

    ' --- Radio Button Changes Handling ---
    Private Sub rbOtherAppType_CheckedChanged(sender As Object, e As EventArgs) Handles rbOtherAppType.CheckedChanged
        ' Only react while the App Type step is shown
        If WizardPages.SelectedIndex = STEP_APPTYPE Then
            ' Ignored on other pages. On reaching page 1, UpdateWizardControls sets the enabled
            ' state instead.
            cmbOtherAppType.Enabled = rbOtherAppType.Checked
            If rbOtherAppType.Checked Then
                cmbOtherAppType.Focus() ' Focus when selected
            End If
        End If
    End Sub

    Private Sub btnCopyDescription_Click(sender As Object, e As EventArgs) Handles btnCopyDescription.Click
        ' Guarded because Clipboard.SetText rejects empty text.
        If Not String.IsNullOrWhiteSpace(txtAppDescription.Text) Then
            Clipboard.SetText(txtAppDescription.Text)
            CustomMessageBox.ShowMessage("Description copied to clipboard.",
                           "Copied", True,
                           2000,
                           CustomMessageBox.MessageType.Info)
        End If
    End Sub

    Private Sub btnAddtoPrePrompt_Click(sender As Object, e As EventArgs) Handles btnAddtoPrePrompt.Click
        Using formPromptList As New FormPromptList()
            ' Pass the current project's name to the PromptList form to load the project-specific list
            formPromptList.LoadPrompts(currentProjectName)

            ' The description is replaced, not appended, and only when a non-empty prompt was
            ' chosen.
            If formPromptList.ShowDialog(Me) = DialogResult.OK AndAlso Not String.IsNullOrEmpty(formPromptList.SelectedPromptText) Then
                txtAppDescription.Text = formPromptList.SelectedPromptText
            End If
        End Using
    End Sub

    Private Sub btnCopyFullPrompt_Click(sender As Object, e As EventArgs) Handles btnCopyFullPrompt.Click
        If Not String.IsNullOrWhiteSpace(txtFinalLLMPrompt.Text) Then
            Clipboard.SetText(txtFinalLLMPrompt.Text)
            CustomMessageBox.ShowMessage("Full LLM prompt copied to clipboard.",
                           "Copied", True,
                           2000,
                           CustomMessageBox.MessageType.Info)
            BlinkLabelText(lblPromptReadyForLLM) ' Add visual feedback
        End If
    End Sub

    Private Sub btnPasteXMLFromClipboard_Click(sender As Object, e As EventArgs) Handles btnPasteXMLFromClipboard.Click
        If Clipboard.ContainsText Then
            txtGeneratedXML.Text = Clipboard.GetText()
        Else
            CustomMessageBox.ShowMessage("Clipboard does not contain text.",
                           "Paste Error", True,
                           2000,
                           CustomMessageBox.MessageType.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Alternates the button every 500 ms. The first tick shows the green attention state and the
    ''' next restores the normal state. Six ticks make three blinks; the timer then stops with the
    ''' button in its normal state.
    ''' </summary>
    Private Sub BlinkButtonBorder(button As Button)
        ' Set up a timer to alternate between the attention state and the normal state
        Dim blinkTimer As New Timer() With {.Interval = 500} ' Blink interval in milliseconds

        Dim shouldPaintAttention As Boolean = False ' The first tick switches to the attention state
        Dim blinkCount As Integer = 0

        ' Store original properties needed to revert
        Dim originalFlatStyle As FlatStyle = button.FlatStyle
        ' The color is read again at each attention tick, so "normal" is the color the page gave
        ' the button, such as Complete's green.
        Dim originalBackColor As Color = button.BackColor

        ' Add the event handler as a Lambda
        AddHandler blinkTimer.Tick, Sub(s, ev)
                                        ' Toggle between attention and normal state alternately
                                        shouldPaintAttention = Not shouldPaintAttention

                                        ' FlatAppearance border settings only show when FlatStyle
                                        ' is Flat, which is why the style is switched here and
                                        ' restored in the Else.
                                        If shouldPaintAttention Then
                                            originalBackColor = button.BackColor
                                            ' Paint the attention state (green border and light green background)
                                            button.FlatStyle = System.Windows.Forms.FlatStyle.Flat ' Ensure border color is visible/settable
                                            button.BackColor = Color.LightGreen ' A bright, attention-grabbing background
                                            button.FlatAppearance.BorderSize = 2 ' Width of the attention border
                                            button.FlatAppearance.BorderColor = Color.Green
                                        Else
                                            ' Revert to normal state
                                            button.FlatStyle = originalFlatStyle
                                            button.BackColor = originalBackColor
                                            button.FlatAppearance.BorderSize = 1 ' Revert to default/small border size
                                            button.FlatAppearance.BorderColor = Color.Black
                                        End If
                                        blinkCount += 1
                                        If blinkCount >= 6 Then blinkTimer.Dispose()
                                    End Sub

        blinkTimer.Start()
    End Sub


#Region "Settings Save/Load"

    ''' <summary>
    ''' Creates the settings folder on first use, so later Load and Save calls can assume it exists.
    ''' </summary>
    Private Function GetSettingsFilePath() As String
        Dim settingsPath As String = Utils.GetPath(Utils.PathType.Settings)
        If Not Directory.Exists(settingsPath) Then
            Directory.CreateDirectory(settingsPath)
        End If
        ' Use the defined constant for the unified settings file name
        Return Path.Combine(settingsPath, SETTINGS_FILENAME)
    End Function

    ' Parses the unified XML settings and populates controls
    Private Sub LoadApplicationTypeSettings()
        ' Load does not check the root name. A missing root throws NullReferenceException, which,
        ' like a parse error, lands in the Catch and falls back to the Web type.
        Dim settingsPath As String = GetSettingsFilePath()
        Try
            If File.Exists(settingsPath) Then
                Dim xDoc As XDocument = XDocument.Load(settingsPath)

                ' Load last selected type
                Dim lastSelectedType As String = xDoc.Root.Element("LastSelectedType")?.Value
                ' The saved type is chosen first. The dropdown items cleared below are the ones
                ' that will list it.
                Select Case lastSelectedType
                    Case "HTML/CSS/JavaScript"
                        rbHtmlCssJs.Checked = True
                    Case "Python Project"
                        rbPythonProject.Checked = True
                    Case "Android Studio Application using Kotlin"
                        rbAndroidStudioApplicationKotlin.Checked = True
                    Case "C# WinForms"
                        rbCSharpWinForms.Checked = True
                    Case Else
                        ' If the last selected type is not one of the known ones,
                        ' assume it was a custom "Other" type.
                        If Not String.IsNullOrEmpty(lastSelectedType) Then
                            rbOtherAppType.Checked = True
                            ' Set the text of the combo box to the saved custom type
                            cmbOtherAppType.Text = lastSelectedType
                        Else
                            ' If no last selected type, default to Web HTML/CSS/JS
                            rbHtmlCssJs.Checked = True
                        End If
                End Select

                ' Load other types dropdown items
                cmbOtherAppType.Items.Clear()
                ' Duplicates and empty entries in the file are skipped, so the file's order is
                ' kept without repeats.
                For Each otherTypeElement As XElement In xDoc.Root.Elements("OtherType")
                    Dim otherTypeName As String = otherTypeElement.Value
                    If Not String.IsNullOrEmpty(otherTypeName) AndAlso Not cmbOtherAppType.Items.Contains(otherTypeName) Then
                        cmbOtherAppType.Items.Add(otherTypeName)
                    End If
                Next

                ' Load custom instructions items
                cmbCustomInstructions.Items.Clear()
                For Each instructionElement As XElement In xDoc.Root.Elements("CustomInstruction")
                    Dim instructionText As String = instructionElement.Value
                    If Not String.IsNullOrEmpty(instructionText) AndAlso Not cmbCustomInstructions.Items.Contains(instructionText) Then
                        cmbCustomInstructions.Items.Add(instructionText)
                    End If
                Next

            End If
        Catch ex As Exception
            Console.WriteLine($"Error loading application type settings: {ex.Message}")
            rbHtmlCssJs.Checked = True ' Default to Web HTML/CSS/JS on error
        End Try
    End Sub

    ' Saves the custom instructions, called when adding one
    Private Sub SaveCustomInstructionsSettings()
        Try
            Dim settingsPath As String = GetSettingsFilePath()
            Dim xDoc As XDocument

            ' Read-modify-write keeps the LastSelectedType and OtherType elements that
            ' SaveApplicationTypeSettings owns. Only CustomInstruction elements are replaced. A
            ' file with the wrong root, or that fails to parse, is replaced by a new document,
            ' losing its other sections.
            If File.Exists(settingsPath) Then
                Try
                    xDoc = XDocument.Load(settingsPath)
                    ' Ensure the root element exists and has the right name
                    If xDoc.Root Is Nothing OrElse xDoc.Root.Name.LocalName <> "ApplicationTypeSettings" Then
                        ' If file exists but is invalid, create a new document
                        xDoc = New XDocument(New XElement("ApplicationTypeSettings"))
                    End If
                Catch xmlEx As XmlException
                    ' Handle cases where the file is empty or contains invalid XML
                    xDoc = New XDocument(New XElement("ApplicationTypeSettings"))
                End Try
            Else
                ' Create a new document if the settings file doesn't exist
                xDoc = New XDocument(New XElement("ApplicationTypeSettings"))
            End If

            ' Clear previous CustomInstruction entries and save new items from the combo box
            xDoc.Root.Elements("CustomInstruction").Remove()
            For Each item As String In cmbCustomInstructions.Items
                xDoc.Root.Add(New XElement("CustomInstruction", item))
            Next

            ' Save the updated document back to the file
            xDoc.Save(settingsPath)
        Catch ex As Exception
            Console.WriteLine($"Error saving custom instruction settings: {ex.Message}")
        End Try
    End Sub

    ' Saves the application type settings in XML format
    Private Sub SaveApplicationTypeSettings()
        Try
            Dim settingsPath As String = GetSettingsFilePath()
            Dim xDoc As XDocument

            ' Load existing document or create a new one if the file doesn't exist/is empty/invalid
            If File.Exists(settingsPath) Then
                Try
                    xDoc = XDocument.Load(settingsPath)
                    ' Ensure the root element exists and has the right name
                    If xDoc.Root Is Nothing OrElse xDoc.Root.Name.LocalName <> "ApplicationTypeSettings" Then
                        ' If file exists but is invalid, create a new document
                        xDoc = New XDocument(New XElement("ApplicationTypeSettings"))
                    End If
                Catch xmlEx As XmlException
                    ' Handle cases where the file is empty or contains invalid XML
                    xDoc = New XDocument(New XElement("ApplicationTypeSettings"))
                End Try
            Else
                ' Create a new document if the settings file doesn't exist
                xDoc = New XDocument(New XElement("ApplicationTypeSettings"))
            End If


            ' Clear previous entries related to the Application Type State
            xDoc.Root.Elements("LastSelectedType").Remove()
            ' Only this method's own element names are removed, so the CustomInstruction entries
            ' written by SaveCustomInstructionsSettings survive.
            xDoc.Root.Elements("OtherType").Remove()

            ' Determine the type text for saving (custom text if "Other" is selected and text exists)
            Dim savedTypeText As String = String.Empty
            ' These stored strings must match the Case labels in LoadApplicationTypeSettings
            ' exactly. They differ from the labels GetSelectedAppType returns for the prompt. When
            ' Other is checked but its text is blank, an empty LastSelectedType is written, and
            ' that loads back as the Web default.
            If rbHtmlCssJs.Checked Then
                savedTypeText = "HTML/CSS/JavaScript"
            ElseIf rbPythonProject.Checked Then
                savedTypeText = "Python Project"
            ElseIf rbAndroidStudioApplicationKotlin.Checked Then
                savedTypeText = "Android Studio Application using Kotlin"
            ElseIf rbCSharpWinForms.Checked Then
                savedTypeText = "C# WinForms"

            ElseIf rbOtherAppType.Checked AndAlso Not String.IsNullOrEmpty(cmbOtherAppType.Text) Then
                savedTypeText = cmbOtherAppType.Text.Trim()
                ' Ensure this custom type is added to the dropdown list for future sessions
                If Not cmbOtherAppType.Items.Contains(savedTypeText) Then
                    ' Other types are kept oldest first: new ones are appended, and when the count
                    ' passes MAX_OTHER_TYPES (10) the entry at index 0 is dropped. Custom
                    ' instructions use the opposite order.
                    cmbOtherAppType.Items.Add(savedTypeText)
                    ' Maintain the desired maximum number of the Other drop-down list
                    If cmbOtherAppType.Items.Count > MAX_OTHER_TYPES Then
                        ' Remove the earliest added item (at index 0) to maintain order
                        cmbOtherAppType.Items.RemoveAt(0)
                    End If
                End If
            End If

            ' Add the last selected type (which will be standard RB text or "Other" text)
            xDoc.Root.Add(New XElement("LastSelectedType", savedTypeText))

            ' Add all other types from the combo box
            For Each item As String In cmbOtherAppType.Items
                xDoc.Root.Add(New XElement("OtherType", item))
            Next

            ' Save the updated document back to the file
            xDoc.Save(settingsPath)
        Catch ex As Exception
            Console.WriteLine($"Error saving application type settings: {ex.Message}")
        End Try
    End Sub

    ' If selecting an item from the dropdown, also select the radio button
    Private Sub cmbOtherAppType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbOtherAppType.SelectedIndexChanged
        ' Ensure the radio button is checked when an item is selected from the dropdown
        If cmbOtherAppType.SelectedIndex >= 0 Then
            ' Checking the radio raises rbOtherAppType_CheckedChanged, which enables the combo
            ' when on the App Type page.
            rbOtherAppType.Checked = True
        End If
    End Sub

#End Region

    Private Sub chkUseDesignPattern_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseDesignPattern.CheckedChanged
        cmbDesignPattern.Enabled = chkUseDesignPattern.Checked
        ' Set a default selection when checked
        If chkUseDesignPattern.Checked AndAlso cmbDesignPattern.SelectedIndex = -1 AndAlso cmbDesignPattern.Items.Count > 0 Then
            ' Index 0 is "MVC", the first entry in the designer list.
            cmbDesignPattern.SelectedIndex = 0
        End If
    End Sub

    Private Sub chkInitializePackageManager_CheckedChanged(sender As Object, e As EventArgs) Handles chkInitializePackageManager.CheckedChanged
        cmbPackageManager.Enabled = chkInitializePackageManager.Checked
        ' Set a default selection when checked
        If chkInitializePackageManager.Checked AndAlso cmbPackageManager.SelectedIndex = -1 Then
            ' Index 0 is the "Auto-detect (lets the LLM choose based on app type)" item, whose
            ' exact text GenerateFullPromptForLLM compares against. Reordering the designer list
            ' changes both the default and that match.
            cmbPackageManager.SelectedIndex = 0
        End If
    End Sub

    Private Sub chkCustomInstructions_CheckedChanged(sender As Object, e As EventArgs) Handles chkCustomInstructions.CheckedChanged
        cmbCustomInstructions.Enabled = chkCustomInstructions.Checked
        ' Set a default selection when checked
        If chkCustomInstructions.Checked Then
            ' Load the last selection if available
            If cmbCustomInstructions.Items.Count > 0 Then
                ' Index 0 is the most recently added instruction, because
                ' HandleCustomInstructionSaving inserts at the top.
                cmbCustomInstructions.SelectedIndex = 0
            End If
            cmbCustomInstructions.Focus()
        End If
    End Sub
End Class
