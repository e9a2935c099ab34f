Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
#If _MyType = "WindowsForms" Then
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property IsFirstRun() As Boolean
            Get
                Return CType(Me("IsFirstRun"), Boolean)
            End Get
            Set
                Me("IsFirstRun") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property IncludeProjectTree() As Boolean
            Get
                Return CType(Me("IncludeProjectTree"), Boolean)
            End Get
            Set
                Me("IncludeProjectTree") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property IncludeSelectedFilesOnly() As Boolean
            Get
                Return CType(Me("IncludeSelectedFilesOnly"), Boolean)
            End Get
            Set
                Me("IncludeSelectedFilesOnly") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property IncludeSeparatorLines() As Boolean
            Get
                Return CType(Me("IncludeSeparatorLines"), Boolean)
            End Get
            Set
                Me("IncludeSeparatorLines") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property IncludePathInHeader() As Boolean
            Get
                Return CType(Me("IncludePathInHeader"), Boolean)
            End Get
            Set
                Me("IncludePathInHeader") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property UseRelativePath() As Boolean
            Get
                Return CType(Me("UseRelativePath"), Boolean)
            End Get
            Set
                Me("UseRelativePath") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("100")>
        Public Property PrePromptHistoryCount() As Integer
            Get
                Return CType(Me("PrePromptHistoryCount"), Integer)
            End Get
            Set
                Me("PrePromptHistoryCount") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property EnableTrayShortcut() As Boolean
            Get
                Return CType(Me("EnableTrayShortcut"), Boolean)
            End Get
            Set
                Me("EnableTrayShortcut") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("2")>
        Public Property HotkeyModifier() As Integer
            Get
                Return CType(Me("HotkeyModifier"), Integer)
            End Get
            Set
                Me("HotkeyModifier") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("44")>
        Public Property HotkeyValue() As Integer
            Get
                Return CType(Me("HotkeyValue"), Integer)
            End Get
            Set
                Me("HotkeyValue") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property CollapseToTray() As Boolean
            Get
                Return CType(Me("CollapseToTray"), Boolean)
            End Get
            Set
                Me("CollapseToTray") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property OpenOnStart() As Boolean
            Get
                Return CType(Me("OpenOnStart"), Boolean)
            End Get
            Set
                Me("OpenOnStart") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property DontIncludeEmptyFiles() As Boolean
            Get
                Return CType(Me("DontIncludeEmptyFiles"), Boolean)
            End Get
            Set
                Me("DontIncludeEmptyFiles") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property AutoRecommendFilesFromTree() As Boolean
            Get
                Return CType(Me("AutoRecommendFilesFromTree"), Boolean)
            End Get
            Set
                Me("AutoRecommendFilesFromTree") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property AutoSelectFilesFromTree() As Boolean
            Get
                Return CType(Me("AutoSelectFilesFromTree"), Boolean)
            End Get
            Set
                Me("AutoSelectFilesFromTree") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property ShowDynamicVarsInPrePrompt() As Boolean
            Get
                Return CType(Me("ShowDynamicVarsInPrePrompt"), Boolean)
            End Get
            Set
                Me("ShowDynamicVarsInPrePrompt") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property RememberPromptSpecificToProject() As Boolean
            Get
                Return CType(Me("RememberPromptSpecificToProject"), Boolean)
            End Get
            Set
                Me("RememberPromptSpecificToProject") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property IncludeWordCountInTreeView() As Boolean
            Get
                Return CType(Me("IncludeWordCountInTreeView"), Boolean)
            End Get
            Set
                Me("IncludeWordCountInTreeView") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property HideBinaryFiles() As Boolean
            Get
                Return CType(Me("HideBinaryFiles"), Boolean)
            End Get
            Set
                Me("HideBinaryFiles") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property EnableQuickLoad() As Boolean
            Get
                Return CType(Me("EnableQuickLoad"), Boolean)
            End Get
            Set
                Me("EnableQuickLoad") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property IconStyle() As Integer
            Get
                Return CType(Me("IconStyle"), Integer)
            End Get
            Set
                Me("IconStyle") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property UseFileIcons() As Boolean
            Get
                Return CType(Me("UseFileIcons"), Boolean)
            End Get
            Set
                Me("UseFileIcons") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property RememberTreeScrollPosition() As Boolean
            Get
                Return CType(Me("RememberTreeScrollPosition"), Boolean)
            End Get
            Set
                Me("RememberTreeScrollPosition") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property OpenWithExternalEditor() As Boolean
            Get
                Return CType(Me("OpenWithExternalEditor"), Boolean)
            End Get
            Set
                Me("OpenWithExternalEditor") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property DoubleClickToOpenEditor() As Boolean
            Get
                Return CType(Me("DoubleClickToOpenEditor"), Boolean)
            End Get
            Set
                Me("DoubleClickToOpenEditor") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ExternalEditorPath() As String
            Get
                Return CType(Me("ExternalEditorPath"), String)
            End Get
            Set
                Me("ExternalEditorPath") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("%1")>
        Public Property ExternalEditorArgs() As String
            Get
                Return CType(Me("ExternalEditorArgs"), String)
            End Get
            Set
                Me("ExternalEditorArgs") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property UseCustomFileHeader() As Boolean
            Get
                Return CType(Me("UseCustomFileHeader"), Boolean)
            End Get
            Set
                Me("UseCustomFileHeader") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Content for the Prompt")>
        Public Property CustomFileHeaderText() As String
            Get
                Return CType(Me("CustomFileHeaderText"), String)
            End Get
            Set
                Me("CustomFileHeaderText") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property IncludeFileNameInHeader() As Boolean
            Get
                Return CType(Me("IncludeFileNameInHeader"), Boolean)
            End Get
            Set
                Me("IncludeFileNameInHeader") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ConsolidatedPromptFilePath() As String
            Get
                Return CType(Me("ConsolidatedPromptFilePath"), String)
            End Get
            Set
                Me("ConsolidatedPromptFilePath") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Public Property RecentProjectTypes() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("RecentProjectTypes"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("RecentProjectTypes") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Public Property RecentSearches() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("RecentSearches"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("RecentSearches") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Public Property PinnedSearches() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("PinnedSearches"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("PinnedSearches") = Value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.PromptFusion.My.MySettings
            Get
                Return Global.PromptFusion.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
