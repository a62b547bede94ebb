' Declares the key strings for the program's localized text as public string constants, grouped
' into #Region blocks by feature. Each constant's literal is its own identifier, so a key's name
' and its value never differ. Identifiers in one class must be unique, which makes every value
' unique as well. The class holds no state and no methods. Code that names a constant gets a
' compile-time error on a misspelled key, where a bare literal would only fail when it is looked
' up. Keys follow an Area_Detail pattern, and Partial allows LK's declarations to span more than
' one file.
Partial Public Class LK

#Region "I18N Keys"

#Region "Common Keys"
    ''' <summary>
    ''' Common_ keys have no feature segment, and this two-part Area_Meaning name is the shortest
    ''' form used in the class. A Const value is compiled into each caller as a literal, so changing
    ''' one here reaches another assembly only after that assembly is rebuilt.
    ''' </summary>
    Public Const Common_SignIn As String = "Common_SignIn"
    Public Const Common_SignOut As String = "Common_SignOut"
    ''' <summary>
    ''' Common_SignInOut is its own key, separate from Common_SignIn and Common_SignOut. Nothing
    ''' here derives one of the three strings from the others.
    ''' </summary>
    Public Const Common_SignInOut As String = "Common_SignInOut"
    Public Const Common_OK As String = "Common_OK"
    Public Const Common_Cancel As String = "Common_Cancel"
    Public Const Common_Close As String = "Common_Close"
    Public Const Common_Clear As String = "Common_Clear"
    Public Const Common_Copy As String = "Common_Copy"
    Public Const Common_Send As String = "Common_Send"
    Public Const Common_Save As String = "Common_Save"
    Public Const Common_Browse As String = "Common_Browse"
    Public Const Common_Error As String = "Common_Error"
    Public Const Common_Loading As String = "Common_Loading"
    Public Const Common_Warning As String = "Common_Warning"
    Public Const Common_Info As String = "Common_Info"
    Public Const Common_Yes As String = "Common_Yes"
    Public Const Common_No As String = "Common_No"
    Public Const Common_NotDefined As String = "Common_NotDefined"
    ''' <summary>
    ''' These three sign-out keys share a stem and differ only in the suffix Confirm, Title or Msg.
    ''' Adding a fourth part means adding a new constant whose value copies its name.
    ''' </summary>
    Public Const Common_SignOutConfirm As String = "Common_SignOutConfirm"
    Public Const Common_SignedOutTitle As String = "Common_SignedOutTitle"
    Public Const Common_SignedOutMsg As String = "Common_SignedOutMsg"
#End Region

#Region "Ribbon Keys"
    ''' <summary>
    ''' Ribbon keys take the form Ribbon_Control_Part, where Part is Label, ScreenTip or SuperTip. A
    ''' control's label and tip share the middle segment, so the pair can be found by that stem.
    ''' </summary>
    Public Const Ribbon_Group_Label As String = "Ribbon_Group_Label"

    ''' <summary>
    ''' Task is the one stem in this block that pairs its Label with a SuperTip key instead of a
    ''' ScreenTip key.
    ''' </summary>
    Public Const Ribbon_Task_Label As String = "Ribbon_Task_Label"
    Public Const Ribbon_Task_SuperTip As String = "Ribbon_Task_SuperTip"

    ''' <summary>
    ''' PrimLang and SecLang keep their short forms in both name and value, because the value is
    ''' always an exact copy of the identifier.
    ''' </summary>
    Public Const Ribbon_PrimLang_Label As String = "Ribbon_PrimLang_Label"
    Public Const Ribbon_PrimLang_ScreenTip As String = "Ribbon_PrimLang_ScreenTip"

    Public Const Ribbon_SecLang_Label As String = "Ribbon_SecLang_Label"
    Public Const Ribbon_SecLang_ScreenTip As String = "Ribbon_SecLang_ScreenTip"

    Public Const Ribbon_Translate_Label As String = "Ribbon_Translate_Label"
    Public Const Ribbon_Translate_ScreenTip As String = "Ribbon_Translate_ScreenTip"

    Public Const Ribbon_Correct_Label As String = "Ribbon_Correct_Label"
    Public Const Ribbon_Correct_ScreenTip As String = "Ribbon_Correct_ScreenTip"

    Public Const Ribbon_Improve_Label As String = "Ribbon_Improve_Label"
    Public Const Ribbon_Improve_ScreenTip As String = "Ribbon_Improve_ScreenTip"

    Public Const Ribbon_Shorten_Label As String = "Ribbon_Shorten_Label"
    Public Const Ribbon_Shorten_ScreenTip As String = "Ribbon_Shorten_ScreenTip"

    Public Const Ribbon_Anonymize_Label As String = "Ribbon_Anonymize_Label"
    Public Const Ribbon_Anonymize_ScreenTip As String = "Ribbon_Anonymize_ScreenTip"

    Public Const Ribbon_SwitchParty_Label As String = "Ribbon_SwitchParty_Label"
    Public Const Ribbon_SwitchParty_ScreenTip As String = "Ribbon_SwitchParty_ScreenTip"

    Public Const Ribbon_AIChat_Label As String = "Ribbon_AIChat_Label"
    Public Const Ribbon_AIChat_ScreenTip As String = "Ribbon_AIChat_ScreenTip"
    ''' <summary>
    ''' The active-state counterparts of this label and tip, Ribbon_ReadAloud_LabelActive and
    ''' Ribbon_ReadAloud_ScreenTipActive, are declared in the Read Aloud region rather than here.
    ''' </summary>
    Public Const Ribbon_ReadAloud_Label As String = "Ribbon_ReadAloud_Label"
    Public Const Ribbon_ReadAloud_ScreenTip As String = "Ribbon_ReadAloud_ScreenTip"

    Public Const Ribbon_Settings_Label As String = "Ribbon_Settings_Label"
    Public Const Ribbon_Settings_ScreenTip As String = "Ribbon_Settings_ScreenTip"

    Public Const Ribbon_Regex_Label As String = "Ribbon_Regex_Label"
    Public Const Ribbon_Regex_ScreenTip As String = "Ribbon_Regex_ScreenTip"

    ''' <summary>
    ''' MyStyleMenu, ManageMyStyles, ApplyMyStyle and DefineMyStyle share a naming family. Each
    ''' still has its own Label and ScreenTip constants.
    ''' </summary>
    Public Const Ribbon_MyStyleMenu_Label As String = "Ribbon_MyStyleMenu_Label"
    Public Const Ribbon_MyStyleMenu_ScreenTip As String = "Ribbon_MyStyleMenu_ScreenTip"

    Public Const Ribbon_ManageMyStyles_Label As String = "Ribbon_ManageMyStyles_Label"
    Public Const Ribbon_ManageMyStyles_ScreenTip As String = "Ribbon_ManageMyStyles_ScreenTip"

    Public Const Ribbon_ApplyMyStyle_Label As String = "Ribbon_ApplyMyStyle_Label"
    Public Const Ribbon_ApplyMyStyle_ScreenTip As String = "Ribbon_ApplyMyStyle_ScreenTip"

    Public Const Ribbon_NoFillers_Label As String = "Ribbon_NoFillers_Label"
    Public Const Ribbon_NoFillers_ScreenTip As String = "Ribbon_NoFillers_ScreenTip"

    Public Const Ribbon_Friendly_Label As String = "Ribbon_Friendly_Label"
    Public Const Ribbon_Friendly_ScreenTip As String = "Ribbon_Friendly_ScreenTip"

    Public Const Ribbon_Convincing_Label As String = "Ribbon_Convincing_Label"
    Public Const Ribbon_Convincing_ScreenTip As String = "Ribbon_Convincing_ScreenTip"

    Public Const Ribbon_Summarize_Label As String = "Ribbon_Summarize_Label"
    Public Const Ribbon_Summarize_ScreenTip As String = "Ribbon_Summarize_ScreenTip"

    Public Const Ribbon_DefineMyStyle_Label As String = "Ribbon_DefineMyStyle_Label"
    Public Const Ribbon_DefineMyStyle_ScreenTip As String = "Ribbon_DefineMyStyle_ScreenTip"
    ''' <summary>
    ''' Only a ScreenTip key is declared in this class for the TickleBrain stem.
    ''' </summary>
    Public Const Ribbon_TickleBrain_ScreenTip As String = "Ribbon_TickleBrain_ScreenTip"

    ' Word ribbon keys
    Public Const Ribbon_Word_TranslateTextFiles_Label As String = "Ribbon_Word_TranslateTextFiles_Label"
    ''' <summary>
    ''' Host-specific ribbon keys add the host as a second segment (Ribbon_Word_, Ribbon_Excel_,
    ''' Ribbon_Outlook_), while the shared keys above leave it out. One control name can therefore
    ''' appear under several hosts as different keys.
    ''' </summary>
    Public Const Ribbon_Word_TranslateTextFiles_ScreenTip As String = "Ribbon_Word_TranslateTextFiles_ScreenTip"
    Public Const Ribbon_Word_CorrectTextFiles_Label As String = "Ribbon_Word_CorrectTextFiles_Label"
    Public Const Ribbon_Word_CorrectTextFiles_ScreenTip As String = "Ribbon_Word_CorrectTextFiles_ScreenTip"

    ''' <summary>
    ''' Keys ending in Menu name a menu container, which has its own Label and ScreenTip separate
    ''' from the entries grouped under it.
    ''' </summary>
    Public Const Ribbon_Word_ImproveMenu_Label As String = "Ribbon_Word_ImproveMenu_Label"
    Public Const Ribbon_Word_ImproveMenu_ScreenTip As String = "Ribbon_Word_ImproveMenu_ScreenTip"

    Public Const Ribbon_Word_BalloonMergePart_Label As String = "Ribbon_Word_BalloonMergePart_Label"
    Public Const Ribbon_Word_BalloonMergePart_ScreenTip As String = "Ribbon_Word_BalloonMergePart_ScreenTip"
    Public Const Ribbon_Word_BalloonMergeFull_Label As String = "Ribbon_Word_BalloonMergeFull_Label"
    Public Const Ribbon_Word_BalloonMergeFull_ScreenTip As String = "Ribbon_Word_BalloonMergeFull_ScreenTip"

    ''' <summary>
    ''' The Prompt forms of the balloon-merge keys are separate constants, not suffixes added to
    ''' BalloonMergePart or BalloonMergeFull at run time.
    ''' </summary>
    Public Const Ribbon_Word_BalloonMergePartPrompt_Label As String = "Ribbon_Word_BalloonMergePartPrompt_Label"
    Public Const Ribbon_Word_BalloonMergePartPrompt_ScreenTip As String = "Ribbon_Word_BalloonMergePartPrompt_ScreenTip"
    Public Const Ribbon_Word_BalloonMergeFullPrompt_Label As String = "Ribbon_Word_BalloonMergeFullPrompt_Label"
    Public Const Ribbon_Word_BalloonMergeFullPrompt_ScreenTip As String = "Ribbon_Word_BalloonMergeFullPrompt_ScreenTip"

    Public Const Ribbon_Word_Filibuster_Label As String = "Ribbon_Word_Filibuster_Label"
    Public Const Ribbon_Word_Filibuster_ScreenTip As String = "Ribbon_Word_Filibuster_ScreenTip"

    Public Const Ribbon_Word_ApplyDocStyle_Label As String = "Ribbon_Word_ApplyDocStyle_Label"
    Public Const Ribbon_Word_ApplyDocStyle_ScreenTip As String = "Ribbon_Word_ApplyDocStyle_ScreenTip"
    Public Const Ribbon_Word_LearnDocStyle_Label As String = "Ribbon_Word_LearnDocStyle_Label"
    Public Const Ribbon_Word_LearnDocStyle_ScreenTip As String = "Ribbon_Word_LearnDocStyle_ScreenTip"

    Public Const Ribbon_Word_AnonymizeMenu_Label As String = "Ribbon_Word_AnonymizeMenu_Label"
    Public Const Ribbon_Word_AnonymizeMenu_ScreenTip As String = "Ribbon_Word_AnonymizeMenu_ScreenTip"
    Public Const Ribbon_Word_AnonymizeAI_Label As String = "Ribbon_Word_AnonymizeAI_Label"
    Public Const Ribbon_Word_AnonymizeAI_ScreenTip As String = "Ribbon_Word_AnonymizeAI_ScreenTip"
    Public Const Ribbon_Word_AnonymizeTerms_Label As String = "Ribbon_Word_AnonymizeTerms_Label"
    Public Const Ribbon_Word_AnonymizeTerms_ScreenTip As String = "Ribbon_Word_AnonymizeTerms_ScreenTip"

    Public Const Ribbon_Word_ProposeRedactions_Label As String = "Ribbon_Word_ProposeRedactions_Label"
    Public Const Ribbon_Word_ProposeRedactions_ScreenTip As String = "Ribbon_Word_ProposeRedactions_ScreenTip"
    Public Const Ribbon_Word_FinalizeRedactions_Label As String = "Ribbon_Word_FinalizeRedactions_Label"
    Public Const Ribbon_Word_FinalizeRedactions_ScreenTip As String = "Ribbon_Word_FinalizeRedactions_ScreenTip"
    Public Const Ribbon_Word_EditRedactInstructions_Label As String = "Ribbon_Word_EditRedactInstructions_Label"
    Public Const Ribbon_Word_EditRedactInstructions_ScreenTip As String = "Ribbon_Word_EditRedactInstructions_ScreenTip"

    Public Const Ribbon_Word_CheckDocII_Label As String = "Ribbon_Word_CheckDocII_Label"
    Public Const Ribbon_Word_CheckDocII_ScreenTip As String = "Ribbon_Word_CheckDocII_ScreenTip"

    Public Const Ribbon_Word_AnalyzeMenu_Label As String = "Ribbon_Word_AnalyzeMenu_Label"
    Public Const Ribbon_Word_AnalyzeMenu_ScreenTip As String = "Ribbon_Word_AnalyzeMenu_ScreenTip"
    Public Const Ribbon_Word_Explain_Label As String = "Ribbon_Word_Explain_Label"
    Public Const Ribbon_Word_Explain_ScreenTip As String = "Ribbon_Word_Explain_ScreenTip"

    Public Const Ribbon_Word_ArgueAgainst_Label As String = "Ribbon_Word_ArgueAgainst_Label"
    Public Const Ribbon_Word_ArgueAgainst_ScreenTip As String = "Ribbon_Word_ArgueAgainst_ScreenTip"

    Public Const Ribbon_Word_SuggestTitles_Label As String = "Ribbon_Word_SuggestTitles_Label"
    Public Const Ribbon_Word_SuggestTitles_ScreenTip As String = "Ribbon_Word_SuggestTitles_ScreenTip"
    Public Const Ribbon_Word_SuggestHeadings_Label As String = "Ribbon_Word_SuggestHeadings_Label"
    Public Const Ribbon_Word_SuggestHeadings_ScreenTip As String = "Ribbon_Word_SuggestHeadings_ScreenTip"

    Public Const Ribbon_Word_RevisionsSummary_Label As String = "Ribbon_Word_RevisionsSummary_Label"
    Public Const Ribbon_Word_RevisionsSummary_ScreenTip As String = "Ribbon_Word_RevisionsSummary_ScreenTip"

    Public Const Ribbon_Word_DocCheck_Label As String = "Ribbon_Word_DocCheck_Label"
    Public Const Ribbon_Word_DocCheck_ScreenTip As String = "Ribbon_Word_DocCheck_ScreenTip"
    Public Const Ribbon_Word_FindClause_Label As String = "Ribbon_Word_FindClause_Label"
    Public Const Ribbon_Word_FindClause_ScreenTip As String = "Ribbon_Word_FindClause_ScreenTip"
    Public Const Ribbon_Word_AddClause_Label As String = "Ribbon_Word_AddClause_Label"
    Public Const Ribbon_Word_AddClause_ScreenTip As String = "Ribbon_Word_AddClause_ScreenTip"

    Public Const Ribbon_Word_CreatePodcast_Label As String = "Ribbon_Word_CreatePodcast_Label"
    ''' <summary>
    ''' CreatePodcastScript_Label is placed between the CreatePodcast label and its ScreenTip. Order
    ''' inside a block has no effect on the compiled constants.
    ''' </summary>
    Public Const Ribbon_Word_CreatePodcastScript_Label As String = "Ribbon_Word_CreatePodcastScript_Label"
    Public Const Ribbon_Word_CreatePodcast_ScreenTip As String = "Ribbon_Word_CreatePodcast_ScreenTip"
    Public Const Ribbon_Word_CreateAudio_Label As String = "Ribbon_Word_CreateAudio_Label"
    Public Const Ribbon_Word_CreateAudio_ScreenTip As String = "Ribbon_Word_CreateAudio_ScreenTip"

    Public Const Ribbon_Word_FindHidden_Label As String = "Ribbon_Word_FindHidden_Label"
    Public Const Ribbon_Word_FindHidden_ScreenTip As String = "Ribbon_Word_FindHidden_ScreenTip"

    Public Const Ribbon_Word_DiscussCopilot_Label As String = "Ribbon_Word_DiscussCopilot_Label"
    Public Const Ribbon_Word_DiscussCopilot_ScreenTip As String = "Ribbon_Word_DiscussCopilot_ScreenTip"
    Public Const Ribbon_Word_ContextSearch_Label As String = "Ribbon_Word_ContextSearch_Label"
    Public Const Ribbon_Word_ContextSearch_ScreenTip As String = "Ribbon_Word_ContextSearch_ScreenTip"

    Public Const Ribbon_Word_HelpersMenu_Label As String = "Ribbon_Word_HelpersMenu_Label"
    Public Const Ribbon_Word_HelpersMenu_ScreenTip As String = "Ribbon_Word_HelpersMenu_ScreenTip"

    Public Const Ribbon_Word_SelfCompare_Label As String = "Ribbon_Word_SelfCompare_Label"
    Public Const Ribbon_Word_SelfCompare_ScreenTip As String = "Ribbon_Word_SelfCompare_ScreenTip"
    Public Const Ribbon_Word_LiveCompare_Label As String = "Ribbon_Word_LiveCompare_Label"
    Public Const Ribbon_Word_LiveCompare_ScreenTip As String = "Ribbon_Word_LiveCompare_ScreenTip"
    Public Const Ribbon_Word_AcceptFormat_Label As String = "Ribbon_Word_AcceptFormat_Label"
    Public Const Ribbon_Word_AcceptFormat_ScreenTip As String = "Ribbon_Word_AcceptFormat_ScreenTip"
    Public Const Ribbon_Word_TimeSpan_Label As String = "Ribbon_Word_TimeSpan_Label"
    Public Const Ribbon_Word_TimeSpan_ScreenTip As String = "Ribbon_Word_TimeSpan_ScreenTip"

    Public Const Ribbon_Word_Import_Label As String = "Ribbon_Word_Import_Label"
    Public Const Ribbon_Word_Import_ScreenTip As String = "Ribbon_Word_Import_ScreenTip"
    Public Const Ribbon_Word_FlattenPDF_Label As String = "Ribbon_Word_FlattenPDF_Label"
    Public Const Ribbon_Word_FlattenPDF_ScreenTip As String = "Ribbon_Word_FlattenPDF_ScreenTip"
    Public Const Ribbon_Word_ConvertDocToTxt_Label As String = "Ribbon_Word_ConvertDocToTxt_Label"
    Public Const Ribbon_Word_ConvertDocToTxt_ScreenTip As String = "Ribbon_Word_ConvertDocToTxt_ScreenTip"
    Public Const Ribbon_Word_Markdown_Label As String = "Ribbon_Word_Markdown_Label"
    Public Const Ribbon_Word_Markdown_ScreenTip As String = "Ribbon_Word_Markdown_ScreenTip"
    Public Const Ribbon_Word_ContentControls_Label As String = "Ribbon_Word_ContentControls_Label"
    Public Const Ribbon_Word_ContentControls_ScreenTip As String = "Ribbon_Word_ContentControls_ScreenTip"

    Public Const Ribbon_Word_InsertClipboard_Label As String = "Ribbon_Word_InsertClipboard_Label"
    Public Const Ribbon_Word_InsertClipboard_ScreenTip As String = "Ribbon_Word_InsertClipboard_ScreenTip"
    ''' <summary>
    ''' This is the last Word ribbon key. The shared transcription label Ribbon_Transcribe_Label and
    ''' its per-host tips are declared in the Common Folders Keys region.
    ''' </summary>
    Public Const Ribbon_Word_Transcriptor_Label As String = "Ribbon_Word_Transcriptor_Label"
    ' Excel ribbon keys
    Public Const Ribbon_Excel_TranslateText_Label As String = "Ribbon_Excel_TranslateText_Label"
    ''' <summary>
    ''' Excel ribbon keys use the same Label and ScreenTip pairing as the Word block above.
    ''' </summary>
    Public Const Ribbon_Excel_TranslateText_ScreenTip As String = "Ribbon_Excel_TranslateText_ScreenTip"
    Public Const Ribbon_Excel_TranslateCells_Label As String = "Ribbon_Excel_TranslateCells_Label"
    Public Const Ribbon_Excel_TranslateCells_ScreenTip As String = "Ribbon_Excel_TranslateCells_ScreenTip"
    Public Const Ribbon_Excel_WriteNeatly_Label As String = "Ribbon_Excel_WriteNeatly_Label"
    Public Const Ribbon_Excel_WriteNeatly_ScreenTip As String = "Ribbon_Excel_WriteNeatly_ScreenTip"
    Public Const Ribbon_Excel_AnalyzeMenu_Label As String = "Ribbon_Excel_AnalyzeMenu_Label"
    Public Const Ribbon_Excel_AnalyzeMenu_ScreenTip As String = "Ribbon_Excel_AnalyzeMenu_ScreenTip"
    Public Const Ribbon_Excel_CSVAnalyze_Label As String = "Ribbon_Excel_CSVAnalyze_Label"
    Public Const Ribbon_Excel_CSVAnalyze_ScreenTip As String = "Ribbon_Excel_CSVAnalyze_ScreenTip"
    Public Const Ribbon_Excel_Extractor_Label As String = "Ribbon_Excel_Extractor_Label"
    Public Const Ribbon_Excel_Extractor_ScreenTip As String = "Ribbon_Excel_Extractor_ScreenTip"

    Public Const Ribbon_Excel_Renamer_Label As String = "Ribbon_Excel_Renamer_Label"
    Public Const Ribbon_Excel_Renamer_ScreenTip As String = "Ribbon_Excel_Renamer_ScreenTip"

    Public Const Ribbon_Excel_Undo_Label As String = "Ribbon_Excel_Undo_Label"
    Public Const Ribbon_Excel_Undo_ScreenTip As String = "Ribbon_Excel_Undo_ScreenTip"
    Public Const Ribbon_Excel_HelpersMenu_Label As String = "Ribbon_Excel_HelpersMenu_Label"
    Public Const Ribbon_Excel_HelpersMenu_ScreenTip As String = "Ribbon_Excel_HelpersMenu_ScreenTip"
    Public Const Ribbon_Excel_AdjustHeight_Label As String = "Ribbon_Excel_AdjustHeight_Label"
    Public Const Ribbon_Excel_AdjustHeight_ScreenTip As String = "Ribbon_Excel_AdjustHeight_ScreenTip"
    Public Const Ribbon_Excel_AdjustNotes_Label As String = "Ribbon_Excel_AdjustNotes_Label"
    Public Const Ribbon_Excel_AdjustNotes_ScreenTip As String = "Ribbon_Excel_AdjustNotes_ScreenTip"

    ' Outlook ribbon keys
    Public Const Ribbon_Outlook_TranslateOnTheFly_Label As String = "Ribbon_Outlook_TranslateOnTheFly_Label"
    ''' <summary>
    ''' Outlook declares both Summarize and Sumup keys. They are different strings, so code that
    ''' switches from one name to the other looks up a different entry.
    ''' </summary>
    Public Const Ribbon_Outlook_TranslateOnTheFly_ScreenTip As String = "Ribbon_Outlook_TranslateOnTheFly_ScreenTip"
    Public Const Ribbon_Outlook_ImproveMenu_Label As String = "Ribbon_Outlook_ImproveMenu_Label"
    Public Const Ribbon_Outlook_ImproveMenu_ScreenTip As String = "Ribbon_Outlook_ImproveMenu_ScreenTip"
    Public Const Ribbon_Outlook_Summarize_Label As String = "Ribbon_Outlook_Summarize_Label"
    Public Const Ribbon_Outlook_Sumup_Label As String = "Ribbon_Outlook_Sumup_Label"
    Public Const Ribbon_Outlook_Sumup_ScreenTip As String = "Ribbon_Outlook_Sumup_ScreenTip"
    Public Const Ribbon_Outlook_Reply_Label As String = "Ribbon_Outlook_Reply_Label"
    Public Const Ribbon_Outlook_Reply_ScreenTip As String = "Ribbon_Outlook_Reply_ScreenTip"
    Public Const Ribbon_Outlook_CompareSelections_Label As String = "Ribbon_Outlook_CompareSelections_Label"
    Public Const Ribbon_Outlook_CompareSelections_ScreenTip As String = "Ribbon_Outlook_CompareSelections_ScreenTip"
    Public Const Ribbon_Outlook_Clipboard_Label As String = "Ribbon_Outlook_Clipboard_Label"
    Public Const Ribbon_Outlook_Clipboard_ScreenTip As String = "Ribbon_Outlook_Clipboard_ScreenTip"


#End Region

#Region "Setting form keys"

    ''' <summary>
    ''' Settings keys without a Lbl_ or Tip_ segment name the settings window, its sections and its
    ''' status messages. Per-setting labels and tips are in the Settings labels and tooltips region.
    ''' </summary>
    Public Const Settings_Title As String = "Settings_Title"
    ' Use Common_Close

    Public Const Settings_Language_Label As String = "Settings_Language_Label"
    Public Const Settings_LanguageChangeRestart As String = "Settings_LanguageChangeRestart"

    Public Const Settings_About As String = "Settings_About"
    Public Const Settings_CheckForUpdates As String = "Settings_CheckForUpdates"
    Public Const Settings_DoLocalUpdate As String = "Settings_DoLocalUpdate"
    Public Const Settings_QuickAccess As String = "Settings_QuickAccess"

    Public Const Settings_Configure As String = "Settings_Configure"
    Public Const Settings_UIMode As String = "Settings_UIMode"
    Public Const Settings_Description As String = "Settings_Description"

    ''' <summary>
    ''' Section keys pair a heading with a _Hint key of the same stem where one is declared.
    ''' </summary>
    Public Const Settings_Section_Preferences As String = "Settings_Section_Preferences"
    Public Const Settings_Section_Preferences_Hint As String = "Settings_Section_Preferences_Hint"
    Public Const Settings_Section_Central As String = "Settings_Section_Central"
    Public Const Settings_Section_Central_Hint As String = "Settings_Section_Central_Hint"
    Public Const Settings_Section_Environment As String = "Settings_Section_Environment"
    ''' <summary>
    ''' Live, Cached and Unavailable are three separate status keys. Which one applies is decided
    ''' outside this class.
    ''' </summary>
    Public Const Settings_Central_Live As String = "Settings_Central_Live"
    Public Const Settings_Central_Cached As String = "Settings_Central_Cached"
    Public Const Settings_Central_Unavailable As String = "Settings_Central_Unavailable"
    Public Const Settings_ManagedCentrally As String = "Settings_ManagedCentrally"
    Public Const Settings_NotUsedByThisVersion As String = "Settings_NotUsedByThisVersion"
    Public Const Settings_SavePreferences As String = "Settings_SavePreferences"
    Public Const Settings_PreferencesSaveFailed As String = "Settings_PreferencesSaveFailed"
    Public Const Settings_InvalidValue As String = "Settings_InvalidValue"
    ''' <summary>
    ''' SupportInfo_ keys keep their own prefix although they sit in the Settings region, because a
    ''' region folds text in the editor and has no effect on the key.
    ''' </summary>
    Public Const SupportInfo_ExportDiagnostics As String = "SupportInfo_ExportDiagnostics"
    Public Const SupportInfo_ExportDone As String = "SupportInfo_ExportDone"
    Public Const SupportInfo_ExportFailed As String = "SupportInfo_ExportFailed"
    ''' <summary>
    ''' These two Settings_Lbl_ keys are declared apart from the rest of their family. The tip for
    ''' the SSO label, Settings_Tip_SsoUseOfficeIdentity, is in the general tooltips block further
    ''' down.
    ''' </summary>
    Public Const Settings_Lbl_Model As String = "Settings_Lbl_Model"
    Public Const Settings_Lbl_SsoUseOfficeIdentity As String = "Settings_Lbl_SsoUseOfficeIdentity"
#End Region

#Region "UI mode keys"
    ''' <summary>
    ''' UIMode keys pair a _Label with a _Caption for each of the two modes, Sidebar and Floating.
    ''' </summary>
    Public Const UIMode_Title As String = "UIMode_Title"
    Public Const UIMode_Subtitle As String = "UIMode_Subtitle"
    Public Const UIMode_Sidebar_Label As String = "UIMode_Sidebar_Label"
    Public Const UIMode_Sidebar_Caption As String = "UIMode_Sidebar_Caption"
    Public Const UIMode_Floating_Label As String = "UIMode_Floating_Label"
    Public Const UIMode_Floating_Caption As String = "UIMode_Floating_Caption"
    Public Const UIMode_LoadError As String = "UIMode_LoadError"
    ''' <summary>
    ''' Transcription_LoadError carries the Transcription_ prefix although it sits among the UI mode
    ''' keys.
    ''' </summary>
    Public Const Transcription_LoadError As String = "Transcription_LoadError"

#End Region

#Region "Chat form keys"
    ''' <summary>
    ''' Chat keys share the Chat_ prefix. Sub-groups are marked by a second segment such as
    ''' EditPreview, EditFailed, Question or GeneratedFile.
    ''' </summary>
    Public Const Chat_Title As String = "Chat_Title"
    Public Const Chat_CopyAll As String = "Chat_CopyAll"
    Public Const Chat_CopyLastAnswer As String = "Chat_CopyLastAnswer"
    ''' <summary>
    ''' Each Include key names one source (document, worksheet, email, selection) as a separate key.
    ''' A host can refer to the one that fits it without sharing a string.
    ''' </summary>
    Public Const Chat_IncludeDocument As String = "Chat_IncludeDocument"
    Public Const Chat_IncludeWorksheet As String = "Chat_IncludeWorksheet"
    Public Const Chat_IncludeEmail As String = "Chat_IncludeEmail"
    Public Const Chat_IncludeSelection As String = "Chat_IncludeSelection"
    Public Const Chat_GrantWriteAccess As String = "Chat_GrantWriteAccess"
    Public Const Chat_NotAlwaysOnTop As String = "Chat_NotAlwaysOnTop"
    Public Const Chat_Instructions As String = "Chat_Instructions"
    Public Const Chat_DoFormat As String = "Chat_DoFormat"
    Public Const Chat_IncludeOtherDocs As String = "Chat_IncludeOtherDocs"
    Public Const Chat_MailboxAccess As String = "Chat_MailboxAccess"
    Public Const Chat_AllowOutlookRead As String = "Chat_AllowOutlookRead"
    Public Const Chat_RequireEditApproval As String = "Chat_RequireEditApproval"
    ''' <summary>
    ''' The EditPreview keys cover one preview step: title, intro, the Accept and Reject choices,
    ''' the Before and After views, and the Rejected and Applied outcomes.
    ''' </summary>
    Public Const Chat_EditPreview_Title As String = "Chat_EditPreview_Title"
    Public Const Chat_EditPreview_Intro As String = "Chat_EditPreview_Intro"
    Public Const Chat_EditPreview_Accept As String = "Chat_EditPreview_Accept"
    Public Const Chat_EditPreview_Reject As String = "Chat_EditPreview_Reject"
    Public Const Chat_EditPreview_Before As String = "Chat_EditPreview_Before"
    Public Const Chat_EditPreview_After As String = "Chat_EditPreview_After"
    Public Const Chat_EditPreview_Rejected As String = "Chat_EditPreview_Rejected"
    Public Const Chat_EditPreview_Applied As String = "Chat_EditPreview_Applied"
    ''' <summary>
    ''' EditFailed keys divide failures by cause: no mail, ambiguous mail, no editor, and text not
    ''' found. Chat_EditFailed_Generic stands for any other cause.
    ''' </summary>
    Public Const Chat_EditFailed_NoMail As String = "Chat_EditFailed_NoMail"
    Public Const Chat_EditFailed_AmbiguousMail As String = "Chat_EditFailed_AmbiguousMail"
    Public Const Chat_EditFailed_NoEditor As String = "Chat_EditFailed_NoEditor"
    Public Const Chat_EditFailed_TextNotFound As String = "Chat_EditFailed_TextNotFound"
    Public Const Chat_EditFailed_Generic As String = "Chat_EditFailed_Generic"
    Public Const Chat_EditMissingCommand As String = "Chat_EditMissingCommand"
    ''' <summary>
    ''' Chat_Question_ keys belong to one question prompt. Other and OtherPlaceholder name a
    ''' free-text choice offered beside the listed options.
    ''' </summary>
    Public Const Chat_Question_Title As String = "Chat_Question_Title"
    Public Const Chat_Question_Intro As String = "Chat_Question_Intro"
    Public Const Chat_Question_Submit As String = "Chat_Question_Submit"
    Public Const Chat_Question_MultipleHint As String = "Chat_Question_MultipleHint"
    Public Const Chat_Question_Other As String = "Chat_Question_Other"
    Public Const Chat_Question_OtherPlaceholder As String = "Chat_Question_OtherPlaceholder"
    Public Const Chat_Question_Answered As String = "Chat_Question_Answered"
    Public Const Chat_Question_Unavailable As String = "Chat_Question_Unavailable"
    Public Const Chat_Question_ComposerNotice As String = "Chat_Question_ComposerNotice"
    ''' <summary>
    ''' Three stream outcomes get separate keys: a failure with a reason, a failure with no known
    ''' reason, and an interruption.
    ''' </summary>
    Public Const Chat_StreamFailed As String = "Chat_StreamFailed"
    Public Const Chat_StreamFailedUnknown As String = "Chat_StreamFailedUnknown"
    Public Const Chat_StreamInterrupted As String = "Chat_StreamInterrupted"
    Public Const Chat_SourcesHeading As String = "Chat_SourcesHeading"
    ''' <summary>
    ''' GeneratedFile keys split the file outcome into saved, failed, not signed in, stopped and
    ''' unnamed, under one heading key.
    ''' </summary>
    Public Const Chat_GeneratedFilesHeading As String = "Chat_GeneratedFilesHeading"
    Public Const Chat_GeneratedFileSaved As String = "Chat_GeneratedFileSaved"
    Public Const Chat_GeneratedFileFailed As String = "Chat_GeneratedFileFailed"
    Public Const Chat_GeneratedFileNotSignedIn As String = "Chat_GeneratedFileNotSignedIn"
    Public Const Chat_GeneratedFileStopped As String = "Chat_GeneratedFileStopped"
    Public Const Chat_GeneratedFileUnnamed As String = "Chat_GeneratedFileUnnamed"
    Public Const Chat_ExcelInstructions As String = "Chat_ExcelInstructions"
    Public Const Chat_OptionsLabel As String = "Chat_OptionsLabel"
    Public Const Chat_ContextSection As String = "Chat_ContextSection"
    Public Const Chat_CapabilitiesSection As String = "Chat_CapabilitiesSection"

    '***** input bubble

    Public Const Chat_InputPlaceholder As String = "Chat_InputPlaceholder"

    ''' <summary>
    ''' The three Tip keys name the voice-input, send and stop controls. Chat_GenerationStopped is a
    ''' separate status key, not one of the tips.
    ''' </summary>
    Public Const Chat_TipVoiceInput As String = "Chat_TipVoiceInput"
    Public Const Chat_TipSend As String = "Chat_TipSend"
    Public Const Chat_TipStop As String = "Chat_TipStop"
    Public Const Chat_GenerationStopped As String = "Chat_GenerationStopped"

    '***** history panel

    Public Const Chat_HistoryTitle As String = "Chat_HistoryTitle"
    ''' <summary>
    ''' Folder and session keys for the history panel. Chat_DeleteWarning is separate from the two
    ''' delete confirmations, so it can accompany either one.
    ''' </summary>
    Public Const Chat_CreateFolderTitle As String = "Chat_CreateFolderTitle"
    Public Const Chat_FolderName As String = "Chat_FolderName"
    Public Const Chat_DeleteFolderConfirm As String = "Chat_DeleteFolderConfirm"
    Public Const Chat_DeleteSessionConfirm As String = "Chat_DeleteSessionConfirm"
    Public Const Chat_DeleteWarning As String = "Chat_DeleteWarning"
    ''' <summary>
    ''' Attachment keys cover attaching, removing and a failed upload.
    ''' </summary>
    Public Const Chat_AttachFile As String = "Chat_AttachFile"
    Public Const Chat_RemoveAttachment As String = "Chat_RemoveAttachment"
    Public Const Chat_UploadError As String = "Chat_UploadError"

    '***** MCP

    Public Const Chat_Mcp_Connectors As String = "Chat_Mcp_Connectors"
    ''' <summary>
    ''' MCP keys are marked by the Mcp segment. The three Intro keys are distinct strings for the
    ''' connected, tools and manage cases.
    ''' </summary>
    Public Const Chat_Mcp_ManageConnectors As String = "Chat_Mcp_ManageConnectors"
    Public Const Chat_Mcp_Tools As String = "Chat_Mcp_Tools"
    Public Const Chat_Mcp_NoToolsAvailable As String = "Chat_Mcp_NoToolsAvailable"
    Public Const Chat_Mcp_SaveChanges As String = "Chat_Mcp_SaveChanges"
    Public Const Chat_Mcp_Loading As String = "Chat_Mcp_Loading"
    Public Const Chat_Mcp_IntroConnected As String = "Chat_Mcp_IntroConnected"
    Public Const Chat_Mcp_IntroTools As String = "Chat_Mcp_IntroTools"
    Public Const Chat_Mcp_IntroManage As String = "Chat_Mcp_IntroManage"

    '***** sources picker

    Public Const Sources_AttachButton As String = "Sources_AttachButton"
    ''' <summary>
    ''' Sources_Cancel is its own key, distinct from Common_Cancel, so the picker's cancel text can
    ''' differ from the common one.
    ''' </summary>
    Public Const Sources_PickerTitle As String = "Sources_PickerTitle"
    Public Const Sources_IncludeAll As String = "Sources_IncludeAll"
    Public Const Sources_BrowseFile As String = "Sources_BrowseFile"
    Public Const Sources_Clipboard As String = "Sources_Clipboard"
    Public Const Sources_Empty As String = "Sources_Empty"
    Public Const Sources_Confirm As String = "Sources_Confirm"
    Public Const Sources_Cancel As String = "Sources_Cancel"
    Public Const Sources_RemoveChip As String = "Sources_RemoveChip"
    ''' <summary>
    ''' The truncation keys split one notice into banner, note, show-details, hide-details and
    ''' dismiss parts.
    ''' </summary>
    Public Const Sources_TruncationBanner As String = "Sources_TruncationBanner"
    Public Const Sources_TruncationNote As String = "Sources_TruncationNote"
    Public Const Sources_TruncationShowDetails As String = "Sources_TruncationShowDetails"
    Public Const Sources_TruncationHideDetails As String = "Sources_TruncationHideDetails"
    Public Const Sources_TruncationDismiss As String = "Sources_TruncationDismiss"
    Public Const Sources_BrowseFileDialogTitle As String = "Sources_BrowseFileDialogTitle"
    Public Const Sources_LargeFileWarningTitle As String = "Sources_LargeFileWarningTitle"
    Public Const Sources_LargeFileWarningBody As String = "Sources_LargeFileWarningBody"
    Public Const Sources_AttachLabel As String = "Sources_AttachLabel"
    Public Const Sources_Loading As String = "Sources_Loading"
    ''' <summary>
    ''' Section keys name picker sections by host or origin.
    ''' </summary>
    Public Const Sources_SectionOpen As String = "Sources_SectionOpen"
    Public Const Sources_SectionRecent As String = "Sources_SectionRecent"
    Public Const Sources_SectionOther As String = "Sources_SectionOther"
    Public Const Sources_SectionWord As String = "Sources_SectionWord"
    Public Const Sources_SectionExcel As String = "Sources_SectionExcel"
    Public Const Sources_SectionOutlook As String = "Sources_SectionOutlook"
    Public Const Sources_SectionFiles As String = "Sources_SectionFiles"
    Public Const Sources_SectionClipboard As String = "Sources_SectionClipboard"
    ''' <summary>
    ''' Group keys (Open, Recent) are a different set from the Section keys of the same words, so
    ''' the two can carry different texts.
    ''' </summary>
    Public Const Sources_GroupOpen As String = "Sources_GroupOpen"
    Public Const Sources_GroupRecent As String = "Sources_GroupRecent"
    Public Const Sources_AttachedCount As String = "Sources_AttachedCount"
    ''' <summary>
    ''' From here to Common_NewFolder the keys carry the Common_ prefix although they sit among
    ''' picker and history keys. The prefix, not the region, names the area.
    ''' </summary>
    Public Const Common_Create As String = "Common_Create"
    Public Const Common_Delete As String = "Common_Delete"
    Public Const Common_Rename As String = "Common_Rename"
    Public Const Common_Move As String = "Common_Move"
    Public Const Common_NewFolder As String = "Common_NewFolder"
    ''' <summary>
    ''' These two return to the Chat_ prefix and belong with the history panel's folder keys.
    ''' </summary>
    Public Const Chat_MoveSessionTitle As String = "Chat_MoveSessionTitle"
    Public Const Chat_OutOfFolder As String = "Chat_OutOfFolder"
#End Region

#Region "Drawer keys"
    ''' <summary>
    ''' Drawer_ keys cover the two drawer sections, the dock and undock actions, the detach and
    ''' reattach actions, and per-section picker texts.
    ''' </summary>
    Public Const Drawer_MyPrompts As String = "Drawer_MyPrompts"
    Public Const Drawer_AudioRecordings As String = "Drawer_AudioRecordings"
    Public Const Drawer_Undock As String = "Drawer_Undock"
    Public Const Drawer_Dock As String = "Drawer_Dock"
    Public Const Drawer_Detach As String = "Drawer_Detach"
    Public Const Drawer_Reattach As String = "Drawer_Reattach"
    ''' <summary>
    ''' WebPane_InitFailed keeps its own prefix inside the Drawer region.
    ''' </summary>
    Public Const WebPane_InitFailed As String = "WebPane_InitFailed"
    Public Const Drawer_AudioRecordings_PickerTitle As String = "Drawer_AudioRecordings_PickerTitle"
    Public Const Drawer_AudioRecordings_Empty As String = "Drawer_AudioRecordings_Empty"
    Public Const Drawer_AudioRecordings_Use As String = "Drawer_AudioRecordings_Use"
    Public Const Drawer_AudioRecordings_Transcribing As String = "Drawer_AudioRecordings_Transcribing"
    Public Const Drawer_AudioRecordings_Failed As String = "Drawer_AudioRecordings_Failed"

    '***** recordings tab

    Public Const Recordings_Title As String = "Recordings_Title"
    ''' <summary>
    ''' Recordings_ keys for the recordings list cover back, loading, an empty state split into
    ''' title and hint, an error prefix, rename and delete confirmation.
    ''' </summary>
    Public Const Recordings_Back As String = "Recordings_Back"
    Public Const Recordings_Loading As String = "Recordings_Loading"
    Public Const Recordings_EmptyTitle As String = "Recordings_EmptyTitle"
    Public Const Recordings_EmptyHint As String = "Recordings_EmptyHint"
    Public Const Recordings_ErrorPrefix As String = "Recordings_ErrorPrefix"
    Public Const Recordings_RenameTitle As String = "Recordings_RenameTitle"
    Public Const Recordings_DeleteConfirm As String = "Recordings_DeleteConfirm"

    '***** record sheet

    Public Const Recordings_ModeAsAudio As String = "Recordings_ModeAsAudio"
    ''' <summary>
    ''' ModeAsAudio and ModeTranscribe are the two mode choices of the record sheet.
    ''' </summary>
    Public Const Recordings_ModeTranscribe As String = "Recordings_ModeTranscribe"

    '***** recordings transfer sheet

    Public Const Recordings_DestCurrent As String = "Recordings_DestCurrent"
    ''' <summary>
    ''' The destination choices are Current or New. Recordings_Cancel is separate from
    ''' RecordSheet_Cancel and Audio_Cancel, although all three are cancel actions.
    ''' </summary>
    Public Const Recordings_DestNew As String = "Recordings_DestNew"
    Public Const Recordings_Send As String = "Recordings_Send"
    Public Const Recordings_Cancel As String = "Recordings_Cancel"

    ''' <summary>
    ''' RecordSheet_ keys are a prefix of their own, holding the recording and paused states and the
    ''' stop and cancel actions.
    ''' </summary>
    Public Const RecordSheet_Recording As String = "RecordSheet_Recording"
    Public Const RecordSheet_Paused As String = "RecordSheet_Paused"
    Public Const RecordSheet_Stop As String = "RecordSheet_Stop"
    Public Const RecordSheet_Cancel As String = "RecordSheet_Cancel"

    ''' <summary>
    ''' These picker keys for saved prompts continue the Drawer_MyPrompts_ stem declared with the
    ''' drawer tabs above.
    ''' </summary>
    Public Const Drawer_MyPrompts_PickerTitle As String = "Drawer_MyPrompts_PickerTitle"
    Public Const Drawer_MyPrompts_SearchPlaceholder As String = "Drawer_MyPrompts_SearchPlaceholder"
    Public Const Drawer_MyPrompts_Empty As String = "Drawer_MyPrompts_Empty"
    Public Const Drawer_MyPrompts_Loading As String = "Drawer_MyPrompts_Loading"
    Public Const Drawer_MyPrompts_ErrorPrefix As String = "Drawer_MyPrompts_ErrorPrefix"

    ''' <summary>
    ''' In the prompt editor, each FieldX label pairs with a HintX text by the same suffix: Name,
    ''' Description, Template, Tags. FolderName pairs with FolderNameHint instead.
    ''' </summary>
    Public Const Prompts_LibrarySubtitle As String = "Prompts_LibrarySubtitle"
    Public Const Prompts_AllFoldersAndPrompts As String = "Prompts_AllFoldersAndPrompts"
    Public Const Prompts_AddFolder As String = "Prompts_AddFolder"
    Public Const Prompts_AddPrompt As String = "Prompts_AddPrompt"
    Public Const Prompts_EditPromptTitle As String = "Prompts_EditPromptTitle"
    Public Const Prompts_AddPromptTitle As String = "Prompts_AddPromptTitle"
    Public Const Prompts_FieldFolder As String = "Prompts_FieldFolder"
    Public Const Prompts_FolderNone As String = "Prompts_FolderNone"
    Public Const Prompts_FieldName As String = "Prompts_FieldName"
    Public Const Prompts_HintName As String = "Prompts_HintName"
    Public Const Prompts_FieldDescription As String = "Prompts_FieldDescription"
    Public Const Prompts_HintDescription As String = "Prompts_HintDescription"
    Public Const Prompts_FieldTemplate As String = "Prompts_FieldTemplate"
    Public Const Prompts_HintTemplate As String = "Prompts_HintTemplate"
    Public Const Prompts_HelperTemplate As String = "Prompts_HelperTemplate"
    Public Const Prompts_FieldTags As String = "Prompts_FieldTags"
    Public Const Prompts_HintTags As String = "Prompts_HintTags"
    Public Const Prompts_VariablesTitle As String = "Prompts_VariablesTitle"
    Public Const Prompts_VariablesHint As String = "Prompts_VariablesHint"
    Public Const Prompts_VariableLabel As String = "Prompts_VariableLabel"
    Public Const Prompts_VariableLabelHint As String = "Prompts_VariableLabelHint"
    ''' <summary>
    ''' Prompts_Cancel, Prompts_Save, Prompts_Create and Prompts_Delete are separate from the
    ''' Common_ keys for the same words. Each pair is two distinct strings.
    ''' </summary>
    Public Const Prompts_RequiredField As String = "Prompts_RequiredField"
    Public Const Prompts_Cancel As String = "Prompts_Cancel"
    Public Const Prompts_Save As String = "Prompts_Save"
    Public Const Prompts_Create As String = "Prompts_Create"
    Public Const Prompts_AddFolderTitle As String = "Prompts_AddFolderTitle"
    Public Const Prompts_EditFolderTitle As String = "Prompts_EditFolderTitle"
    Public Const Prompts_FolderName As String = "Prompts_FolderName"
    Public Const Prompts_FolderNameHint As String = "Prompts_FolderNameHint"
    Public Const Prompts_FolderDescriptionHint As String = "Prompts_FolderDescriptionHint"
    Public Const Prompts_DeleteFolderTitle As String = "Prompts_DeleteFolderTitle"
    Public Const Prompts_DeleteFolderConfirm As String = "Prompts_DeleteFolderConfirm"
    Public Const Prompts_DeletePromptTitle As String = "Prompts_DeletePromptTitle"
    Public Const Prompts_DeletePromptConfirm As String = "Prompts_DeletePromptConfirm"
    Public Const Prompts_Delete As String = "Prompts_Delete"
    Public Const Prompts_Edit As String = "Prompts_Edit"
    Public Const Prompts_EditFolder As String = "Prompts_EditFolder"
    Public Const Prompts_DeleteFolder As String = "Prompts_DeleteFolder"
    Public Const Prompts_EmptyState As String = "Prompts_EmptyState"
    Public Const Prompts_NoPromptsFound As String = "Prompts_NoPromptsFound"
    Public Const Prompts_OpenWebApp As String = "Prompts_OpenWebApp"

    '***** audio tab

    Public Const Transcription_OptionsLabel As String = "Transcription_OptionsLabel"
    ''' <summary>
    ''' Transcription_ keys for the audio section. The Status group below has one key per stage,
    ''' from no models through complete or error, plus RecordingProgress and UploadLimit.
    ''' </summary>
    Public Const Transcription_DeviceLabel As String = "Transcription_DeviceLabel"
    Public Const Transcription_LanguageLabel As String = "Transcription_LanguageLabel"
    Public Const Transcription_Placeholder As String = "Transcription_Placeholder"
    Public Const Transcription_Record As String = "Transcription_Record"
    Public Const Transcription_Stop As String = "Transcription_Stop"
    Public Const Transcription_Transcribing As String = "Transcription_Transcribing"
    Public Const Transcription_RecordingHint As String = "Transcription_RecordingHint"
    Public Const Transcription_TranscribingHint As String = "Transcription_TranscribingHint"
    Public Const Transcription_Insert As String = "Transcription_Insert"
    Public Const Transcription_DialogTitle As String = "Transcription_DialogTitle"
    Public Const Transcription_StatusNoModels As String = "Transcription_StatusNoModels"
    Public Const Transcription_StatusNoMic As String = "Transcription_StatusNoMic"
    Public Const Transcription_StatusGettingStarted As String = "Transcription_StatusGettingStarted"
    Public Const Transcription_StatusRecording As String = "Transcription_StatusRecording"
    Public Const Transcription_StatusFinalizing As String = "Transcription_StatusFinalizing"
    Public Const Transcription_StatusUploading As String = "Transcription_StatusUploading"
    Public Const Transcription_StatusEmpty As String = "Transcription_StatusEmpty"
    Public Const Transcription_StatusComplete As String = "Transcription_StatusComplete"
    Public Const Transcription_StatusError As String = "Transcription_StatusError"
    Public Const Transcription_StatusRecordingProgress As String = "Transcription_StatusRecordingProgress"
    Public Const Transcription_StatusUploadLimit As String = "Transcription_StatusUploadLimit"
    ''' <summary>
    ''' Err keys name one failure each: no model chosen, no microphone, recording not started, no
    ''' audio, file too large, failed, no target, insert failed.
    ''' </summary>
    Public Const Transcription_ErrSelectModel As String = "Transcription_ErrSelectModel"
    Public Const Transcription_ErrNoMic As String = "Transcription_ErrNoMic"
    Public Const Transcription_ErrStartRecording As String = "Transcription_ErrStartRecording"
    Public Const Transcription_ErrNoAudio As String = "Transcription_ErrNoAudio"
    Public Const Transcription_ErrFileTooLarge As String = "Transcription_ErrFileTooLarge"
    Public Const Transcription_ErrFailed As String = "Transcription_ErrFailed"
    Public Const Transcription_ErrNoTarget As String = "Transcription_ErrNoTarget"
    Public Const Transcription_ErrInsertFailed As String = "Transcription_ErrInsertFailed"
    ''' <summary>
    ''' InsertFormat heads two option keys, FormatTextOnly and FormatWithTimestamps.
    ''' </summary>
    Public Const Transcription_InsertFormat As String = "Transcription_InsertFormat"
    Public Const Transcription_FormatTextOnly As String = "Transcription_FormatTextOnly"
    Public Const Transcription_FormatWithTimestamps As String = "Transcription_FormatWithTimestamps"
    Public Const Transcription_SourceRecording As String = "Transcription_SourceRecording"

    '***** upload audio dialog
    Public Const Transcription_UploadAudio As String = "Transcription_UploadAudio"
    ''' <summary>
    ''' Upload dialog keys cover the title, the file filter, the upload status and a missing file.
    ''' </summary>
    Public Const Transcription_UploadDialogTitle As String = "Transcription_UploadDialogTitle"
    Public Const Transcription_UploadFilter As String = "Transcription_UploadFilter"
    Public Const Transcription_StatusUploadFile As String = "Transcription_StatusUploadFile"
    Public Const Transcription_ErrFileNotFound As String = "Transcription_ErrFileNotFound"

    ''' <summary>
    ''' Dictation's ribbon keys end in RibbonLabel and RibbonTooltip, unlike the
    ''' Ribbon_..._ScreenTip form used in the ribbon block.
    ''' </summary>
    Public Const Dictation_DialogTitle As String = "Dictation_DialogTitle"
    Public Const Dictation_StatusListening As String = "Dictation_StatusListening"
    Public Const Dictation_StatusTranscribing As String = "Dictation_StatusTranscribing"
    Public Const Dictation_Stop As String = "Dictation_Stop"
    Public Const Dictation_RibbonLabel As String = "Dictation_RibbonLabel"
    Public Const Dictation_RibbonTooltip As String = "Dictation_RibbonTooltip"

    ''' <summary>
    ''' Mode_ is a bare prefix with two keys, one for transcription and one for dictation.
    ''' </summary>
    Public Const Mode_Transcribe As String = "Mode_Transcribe"
    Public Const Mode_Dictate As String = "Mode_Dictate"


    ' Dictation panel
    Public Const Dictation_StartButton As String = "Dictation_StartButton"
    ''' <summary>
    ''' LiveHint and EmptyState are panel texts. The model and language labels follow them.
    ''' </summary>
    Public Const Dictation_LiveHint As String = "Dictation_LiveHint"
    Public Const Dictation_EmptyState As String = "Dictation_EmptyState"
    Public Const Dictation_ModelLabel As String = "Dictation_ModelLabel"
    Public Const Dictation_LanguageLabel As String = "Dictation_LanguageLabel"
    Public Const Dictation_CadenceLabel As String = "Dictation_CadenceLabel"
    ''' <summary>
    ''' Three cadence options, Faster, Balanced and MoreAccurate, sit under the single CadenceLabel.
    ''' </summary>
    Public Const Dictation_CadenceFaster As String = "Dictation_CadenceFaster"
    Public Const Dictation_CadenceBalanced As String = "Dictation_CadenceBalanced"
    Public Const Dictation_CadenceMoreAccurate As String = "Dictation_CadenceMoreAccurate"

#End Region

#Region "Read Aloud keys"
    ''' <summary>
    ''' ReadAloud_ keys cover the window, playback controls, one status key per stage (Generating,
    ''' Sentence, Paused, Finished, Failed) and errors.
    ''' </summary>
    Public Const ReadAloud_WindowTitle As String = "ReadAloud_WindowTitle"
    Public Const ReadAloud_ElapsedLabel As String = "ReadAloud_ElapsedLabel"
    Public Const ReadAloud_VoiceLabel As String = "ReadAloud_VoiceLabel"
    Public Const ReadAloud_Pause As String = "ReadAloud_Pause"
    Public Const ReadAloud_Resume As String = "ReadAloud_Resume"
    Public Const ReadAloud_Stop As String = "ReadAloud_Stop"
    Public Const ReadAloud_Restart As String = "ReadAloud_Restart"
    Public Const ReadAloud_StatusGenerating As String = "ReadAloud_StatusGenerating"
    Public Const ReadAloud_StatusSentence As String = "ReadAloud_StatusSentence"
    Public Const ReadAloud_StatusPaused As String = "ReadAloud_StatusPaused"
    Public Const ReadAloud_StatusFinished As String = "ReadAloud_StatusFinished"
    Public Const ReadAloud_StatusFailed As String = "ReadAloud_StatusFailed"
    Public Const ReadAloud_ErrorPrefix As String = "ReadAloud_ErrorPrefix"
    Public Const ReadAloud_NoText As String = "ReadAloud_NoText"
    Public Const ReadAloud_NoModel As String = "ReadAloud_NoModel"
    ''' <summary>
    ''' These are the active-state ribbon texts for the read-aloud button, kept beside the other
    ''' read-aloud keys instead of in the ribbon block.
    ''' </summary>
    Public Const Ribbon_ReadAloud_LabelActive As String = "Ribbon_ReadAloud_LabelActive"
    Public Const Ribbon_ReadAloud_ScreenTipActive As String = "Ribbon_ReadAloud_ScreenTipActive"
#End Region

#Region "Drag drop keys"
    ''' <summary>
    ''' The three title keys separate file, folder and file-or-folder drops. Error, option and
    ''' select-title keys then come in file and folder pairs.
    ''' </summary>
    Public Const DragDrop_TitleFile As String = "DragDrop_TitleFile"
    Public Const DragDrop_TitleFolder As String = "DragDrop_TitleFolder"
    Public Const DragDrop_TitleFileOrFolder As String = "DragDrop_TitleFileOrFolder"
    Public Const DragDrop_DropHere As String = "DragDrop_DropHere"
    Public Const DragDrop_SupportedFormats As String = "DragDrop_SupportedFormats"
    Public Const DragDrop_ErrorDropFile As String = "DragDrop_ErrorDropFile"
    Public Const DragDrop_ErrorDropFolder As String = "DragDrop_ErrorDropFolder"
    Public Const DragDrop_BrowsePrompt As String = "DragDrop_BrowsePrompt"
    Public Const DragDrop_OptionFile As String = "DragDrop_OptionFile"
    Public Const DragDrop_OptionFolder As String = "DragDrop_OptionFolder"
    Public Const DragDrop_SelectFileTitle As String = "DragDrop_SelectFileTitle"
    Public Const DragDrop_SelectFolderTitle As String = "DragDrop_SelectFolderTitle"
#End Region

#Region "Login form keys"
    ''' <summary>
    ''' Login keys split into fields, progress states (Checking, SigningIn, Verifying,
    ''' ConnectingSSO) and failures (NetworkError, Timeout, InvalidCredentials, SSOCancelled,
    ''' SSOFailed).
    ''' </summary>
    Public Const Login_Title As String = "Login_Title"
    Public Const Login_Email As String = "Login_Email"
    Public Const Login_Password As String = "Login_Password"
    Public Const Login_VerificationCode As String = "Login_VerificationCode"
    Public Const Login_OrDivider As String = "Login_OrDivider"
    Public Const Login_ContinueWithSAML As String = "Login_ContinueWithSAML"
    Public Const Login_Continue As String = "Login_Continue"
    Public Const Login_Checking As String = "Login_Checking"
    Public Const Login_SigningIn As String = "Login_SigningIn"
    Public Const Login_Verifying As String = "Login_Verifying"
    Public Const Login_ConnectingSSO As String = "Login_ConnectingSSO"
    Public Const Login_EnterEmail As String = "Login_EnterEmail"
    Public Const Login_NetworkError As String = "Login_NetworkError"
    Public Const Login_Timeout As String = "Login_Timeout"
    Public Const Login_InvalidCredentials As String = "Login_InvalidCredentials"
    Public Const Login_FailedPrefix As String = "Login_FailedPrefix"
    Public Const Login_SSOCancelled As String = "Login_SSOCancelled"
    Public Const Login_OfficeIdentityConfirm As String = "Login_OfficeIdentityConfirm"
    Public Const Login_OfficeIdentityUnknown As String = "Login_OfficeIdentityUnknown"
    ''' <summary>
    ''' Code-step keys separate a code sent by email from an authenticator code. They share
    ''' IncorrectCode and the Verify action.
    ''' </summary>
    Public Const Login_CodeSentEmail As String = "Login_CodeSentEmail"
    Public Const Login_EnterAuthenticatorCode As String = "Login_EnterAuthenticatorCode"
    Public Const Login_EnterVerificationCode As String = "Login_EnterVerificationCode"
    Public Const Login_IncorrectCode As String = "Login_IncorrectCode"
    Public Const Login_NoAccessToken As String = "Login_NoAccessToken"
    Public Const Login_SignIn As String = "Login_SignIn"
    Public Const Login_Verify As String = "Login_Verify"
    Public Const Login_SSOFailed As String = "Login_SSOFailed"

#End Region

#Region "Discuss keys"
    ''' <summary>
    ''' Common_SelectAll keeps the Common_ prefix although it is declared among the Discuss keys.
    ''' </summary>
    Public Const Common_SelectAll As String = "Common_SelectAll"
    Public Const Discuss_SendToDoc As String = "Discuss_SendToDoc"
    Public Const Discuss_EditPersona As String = "Discuss_EditPersona"
    Public Const Discuss_LoadKnowledge As String = "Discuss_LoadKnowledge"
    Public Const Discuss_IncludeActiveDoc As String = "Discuss_IncludeActiveDoc"
    Public Const Discuss_PersistKnowledge As String = "Discuss_PersistKnowledge"
    Public Const Discuss_Persona As String = "Discuss_Persona"
    Public Const Discuss_Mission As String = "Discuss_Mission"
    Public Const Discuss_Autorespond As String = "Discuss_Autorespond"
    Public Const Discuss_SortItOut As String = "Discuss_SortItOut"
    Public Const Discuss_Title As String = "Discuss_Title"
    Public Const Discuss_SendToPersona As String = "Discuss_SendToPersona"
    ''' <summary>
    ''' Pane_ keys form their own prefix inside the Discuss region. Apply, Copy and Merge are
    ''' separate keys for selection and whole-text scopes.
    ''' </summary>
    Public Const Pane_ApplySelection As String = "Pane_ApplySelection"
    Public Const Pane_CopySelection As String = "Pane_CopySelection"
    Public Const Pane_ApplyAll As String = "Pane_ApplyAll"
    Public Const Pane_MergeSelection As String = "Pane_MergeSelection"
    Public Const Pane_InsertAndClose As String = "Pane_InsertAndClose"

#End Region

#Region "Custom form keys"
    ''' <summary>
    ''' CustomForm_ keys cover choosing edited or original text, moving text to a pane, and
    ''' confirming loss of changes.
    ''' </summary>
    Public Const CustomForm_UseEditedText As String = "CustomForm_UseEditedText"
    Public Const CustomForm_UseOriginalText As String = "CustomForm_UseOriginalText"
    Public Const CustomForm_TransferToPane As String = "CustomForm_TransferToPane"
    Public Const CustomForm_InsertWithFormatting As String = "CustomForm_InsertWithFormatting"
    Public Const CustomForm_ClickLinkHint As String = "CustomForm_ClickLinkHint"
    Public Const CustomForm_ConfirmLossOfChanges As String = "CustomForm_ConfirmLossOfChanges"

#End Region

#Region "Logging keys"

    'LogViewer
    Public Const Log_Title As String = "Log_Title"

#End Region

#Region "Error and info messages"

    ''' <summary>
    ''' Error_ keys are flat, with no sub-area segment. The trailing comment on Error_Range marks
    ''' the one key tagged with a host.
    ''' </summary>
    Public Const Error_AuthCheck As String = "Error_AuthCheck"
    Public Const Error_NoActiveEmail As String = "Error_NoActiveEmail"
    Public Const Error_InvalidCommand As String = "Error_InvalidCommand"
    Public Const Error_MissingInsEnd As String = "Error_MissingInsEnd"
    Public Const Error_MissingDelEnd As String = "Error_MissingDelEnd"
    Public Const Error_FontSize As String = "Error_FontSize"
    Public Const Error_Range As String = "Error_Range" ' Word
    Public Const Error_NoActiveInspector As String = "Error_NoActiveInspector"
    Public Const Error_NoOpenMailItem As String = "Error_NoOpenMailItem"
    Public Const Error_SelectPDF As String = "Error_SelectPDF"
    Public Const Error_SAMLTimeout As String = "Error_SAMLTimeout"
    Public Const Error_SSOInit As String = "Error_SSOInit"
    Public Const Error_NoAIResponse As String = "Error_NoAIResponse"

#End Region

#Region "Settings labels and tooltips"

    ' General settings labels and tooltips
    Public Const Settings_Lbl_Temperature As String = "Settings_Lbl_Temperature"
    ''' <summary>
    ''' Labels and tooltips pair by the text after Settings_Lbl_ or Settings_Tip_. For example,
    ''' Settings_Lbl_Temperature pairs with Settings_Tip_Temperature in the tooltip block below.
    ''' </summary>
    Public Const Settings_Lbl_Timeout As String = "Settings_Lbl_Timeout"
    Public Const Settings_Lbl_DoubleS As String = "Settings_Lbl_DoubleS"
    Public Const Settings_Lbl_Clean As String = "Settings_Lbl_Clean"
    Public Const Settings_Lbl_NoEmDash As String = "Settings_Lbl_NoEmDash"
    Public Const Settings_Lbl_Ignore As String = "Settings_Lbl_Ignore"
    Public Const Settings_Lbl_DocumentSafety As String = "Settings_Lbl_DocumentSafety"

    ' Corrections and markup settings labels and tooltips
    Public Const Settings_Lbl_MarkdownConvert As String = "Settings_Lbl_MarkdownConvert"
    ''' <summary>
    ''' The digit in KeepFormat1, ReplaceText1, KeepFormat2 and ReplaceText2 is part of each key.
    ''' Numbered variants are separate constants, not indexes.
    ''' </summary>
    Public Const Settings_Lbl_MarkdownConvertFirst As String = "Settings_Lbl_MarkdownConvertFirst"
    Public Const Settings_Lbl_KeepFormat1 As String = "Settings_Lbl_KeepFormat1"
    Public Const Settings_Lbl_ReplaceText1 As String = "Settings_Lbl_ReplaceText1"
    Public Const Settings_Lbl_KeepFormat2 As String = "Settings_Lbl_KeepFormat2"
    Public Const Settings_Lbl_ReplaceText2 As String = "Settings_Lbl_ReplaceText2"
    Public Const Settings_Lbl_ReplaceText2Override As String = "Settings_Lbl_ReplaceText2Override"
    Public Const Settings_Lbl_KeepParaFormat As String = "Settings_Lbl_KeepParaFormat"
    Public Const Settings_Lbl_KeepFormatCap As String = "Settings_Lbl_KeepFormatCap"
    Public Const Settings_Lbl_DoMarkupWord As String = "Settings_Lbl_DoMarkupWord"
    Public Const Settings_Lbl_DoMarkupOutlook As String = "Settings_Lbl_DoMarkupOutlook"
    Public Const Settings_Lbl_MarkupMethodHelper As String = "Settings_Lbl_MarkupMethodHelper"
    Public Const Settings_Lbl_MarkupMethodWord As String = "Settings_Lbl_MarkupMethodWord"
    ''' <summary>
    ''' Override keys are distinct from their base keys, such as MarkupMethodWord and
    ''' MarkupMethodWordOverride, so each has its own label and tip.
    ''' </summary>
    Public Const Settings_Lbl_MarkupMethodWordOverride As String = "Settings_Lbl_MarkupMethodWordOverride"
    Public Const Settings_Lbl_MarkupMethodOutlook As String = "Settings_Lbl_MarkupMethodOutlook"
    Public Const Settings_Lbl_MarkupMethodOutlookOverride As String = "Settings_Lbl_MarkupMethodOutlookOverride"
    Public Const Settings_Lbl_MarkupDiffCap As String = "Settings_Lbl_MarkupDiffCap"
    Public Const Settings_Lbl_MarkdownBubbles As String = "Settings_Lbl_MarkdownBubbles"
    Public Const Settings_Lbl_PreCorrection As String = "Settings_Lbl_PreCorrection"
    Public Const Settings_Lbl_PostCorrection As String = "Settings_Lbl_PostCorrection"

    ' Language settings labels and tooltips
    Public Const Settings_Lbl_Language1 As String = "Settings_Lbl_Language1"
    ''' <summary>
    ''' Language1 and Language2 are numbered like the format keys above, with a separate
    ''' DefaultLanguage key.
    ''' </summary>
    Public Const Settings_Lbl_Language2 As String = "Settings_Lbl_Language2"
    Public Const Settings_Lbl_DefaultLanguage As String = "Settings_Lbl_DefaultLanguage"

    ' Personalization settings labels and tooltips
    Public Const Settings_Lbl_ChatCap As String = "Settings_Lbl_ChatCap"
    ''' <summary>
    ''' Personalization labels. Their matching tips are Settings_Tip_ChatCap,
    ''' Settings_Tip_DefaultPrefix and Settings_Tip_Location.
    ''' </summary>
    Public Const Settings_Lbl_DefaultPrefix As String = "Settings_Lbl_DefaultPrefix"
    Public Const Settings_Lbl_Location As String = "Settings_Lbl_Location"

    ' General settings tooltips
    Public Const Settings_Tip_Temperature As String = "Settings_Tip_Temperature"
    ''' <summary>
    ''' This tip pairs with Settings_Lbl_SsoUseOfficeIdentity, which is declared in the Setting form
    ''' keys region, not in the label block above.
    ''' </summary>
    Public Const Settings_Tip_SsoUseOfficeIdentity As String = "Settings_Tip_SsoUseOfficeIdentity"
    Public Const Settings_Tip_Timeout As String = "Settings_Tip_Timeout"
    Public Const Settings_Tip_DoubleS As String = "Settings_Tip_DoubleS"
    Public Const Settings_Tip_Clean As String = "Settings_Tip_Clean"
    Public Const Settings_Tip_NoEmDash As String = "Settings_Tip_NoEmDash"
    Public Const Settings_Tip_Ignore As String = "Settings_Tip_Ignore"
    Public Const Settings_Tip_DocumentSafety As String = "Settings_Tip_DocumentSafety"

    ' Corrections and markup settings tooltips
    Public Const Settings_Tip_MarkdownConvert As String = "Settings_Tip_MarkdownConvert"
    ''' <summary>
    ''' The tooltip order follows the label block, so a label and its tip can be found at matching
    ''' positions.
    ''' </summary>
    Public Const Settings_Tip_KeepFormat1 As String = "Settings_Tip_KeepFormat1"
    Public Const Settings_Tip_ReplaceText1 As String = "Settings_Tip_ReplaceText1"
    Public Const Settings_Tip_KeepFormat2 As String = "Settings_Tip_KeepFormat2"
    Public Const Settings_Tip_ReplaceText2 As String = "Settings_Tip_ReplaceText2"
    Public Const Settings_Tip_ReplaceText2Override As String = "Settings_Tip_ReplaceText2Override"
    Public Const Settings_Tip_KeepParaFormat As String = "Settings_Tip_KeepParaFormat"
    Public Const Settings_Tip_KeepFormatCap As String = "Settings_Tip_KeepFormatCap"
    Public Const Settings_Tip_DoMarkupWord As String = "Settings_Tip_DoMarkupWord"
    Public Const Settings_Tip_DoMarkupOutlook As String = "Settings_Tip_DoMarkupOutlook"
    Public Const Settings_Tip_MarkupMethodHelper As String = "Settings_Tip_MarkupMethodHelper"
    Public Const Settings_Tip_MarkupMethodWord As String = "Settings_Tip_MarkupMethodWord"
    Public Const Settings_Tip_MarkupMethodWordOverride As String = "Settings_Tip_MarkupMethodWordOverride"
    Public Const Settings_Tip_MarkupMethodOutlook As String = "Settings_Tip_MarkupMethodOutlook"
    Public Const Settings_Tip_MarkupMethodOutlookOverride As String = "Settings_Tip_MarkupMethodOutlookOverride"
    Public Const Settings_Tip_MarkupDiffCap As String = "Settings_Tip_MarkupDiffCap"
    Public Const Settings_Tip_MarkdownBubbles As String = "Settings_Tip_MarkdownBubbles"
    Public Const Settings_Tip_PreCorrection As String = "Settings_Tip_PreCorrection"
    Public Const Settings_Tip_PostCorrection As String = "Settings_Tip_PostCorrection"

    ' Language settings tooltips
    Public Const Settings_Tip_Language1 As String = "Settings_Tip_Language1"
    Public Const Settings_Tip_Language2 As String = "Settings_Tip_Language2"
    Public Const Settings_Tip_DefaultLanguage As String = "Settings_Tip_DefaultLanguage"

    ' Personalization settings tooltips
    Public Const Settings_Tip_ChatCap As String = "Settings_Tip_ChatCap"
    Public Const Settings_Tip_DefaultPrefix As String = "Settings_Tip_DefaultPrefix"
    Public Const Settings_Tip_Location As String = "Settings_Tip_Location"

#End Region

#Region "Command handler keys"

    ' AskCopilot
    Public Const Cmd_SelectText As String = "Cmd_SelectText"

    ' ReplaceTextWord
    Public Const Cmd_ReplaceTextTargetNotFound As String = "Cmd_ReplaceTextTargetNotFound"

    ' TranslatePaneWord
    Public Const Cmd_EnterTargetLang As String = "Cmd_EnterTargetLang"
    ''' <summary>
    ''' The short form is a separate key, not a truncation of Cmd_EnterTargetLang done at run time.
    ''' </summary>
    Public Const Cmd_EnterTargetLangShort As String = "Cmd_EnterTargetLangShort"
    Public Const Cmd_TranslateTitle As String = "Cmd_TranslateTitle"

    ' MySyle
    Public Const Cmd_ChooseStylePrompt As String = "Cmd_ChooseStylePrompt"

    ' CheckII
    Public Const Cmd_CheckIINoSelection As String = "Cmd_CheckIINoSelection"
    ''' <summary>
    ''' The keys after Cmd_CheckIINoSelection cover a missing file, a file with no text, a missing
    ''' redaction path and a continue-anyway choice.
    ''' </summary>
    Public Const Cmd_NoFileSelected As String = "Cmd_NoFileSelected"
    Public Const Cmd_FileNoText As String = "Cmd_FileNoText"
    Public Const Cmd_NoRedactionPath As String = "Cmd_NoRedactionPath"
    Public Const Cmd_ContinueAsIs As String = "Cmd_ContinueAsIs"

    ' ExplainPaneWord
    Public Const Cmd_NoTextToExplain As String = "Cmd_NoTextToExplain"

    ' filibuster
    Public Const Cmd_ShortenInput As String = "Cmd_ShortenInput"
    ''' <summary>
    ''' Shorten, Filibuster, ArgueAgainst, SwitchParty and Summarize each get an Input, Title and
    ''' Invalid key. The Invalid suffix names what is checked: Percent, Range or Count.
    ''' </summary>
    Public Const Cmd_ShortenTitle As String = "Cmd_ShortenTitle"
    Public Const Cmd_ShortenInvalidPercent As String = "Cmd_ShortenInvalidPercent"
    Public Const Cmd_FilibusterInput As String = "Cmd_FilibusterInput"
    Public Const Cmd_FilibusterTitle As String = "Cmd_FilibusterTitle"
    Public Const Cmd_FilibusterInvalidRange As String = "Cmd_FilibusterInvalidRange"
    Public Const Cmd_ArgueAgainstInput As String = "Cmd_ArgueAgainstInput"
    Public Const Cmd_ArgueAgainstTitle As String = "Cmd_ArgueAgainstTitle"
    Public Const Cmd_ArgueAgainstInvalidRange As String = "Cmd_ArgueAgainstInvalidRange"
    Public Const Cmd_SwitchPartyInput As String = "Cmd_SwitchPartyInput"
    Public Const Cmd_SwitchPartyTitle As String = "Cmd_SwitchPartyTitle"
    Public Const Cmd_SwitchPartyInvalid As String = "Cmd_SwitchPartyInvalid"
    Public Const Cmd_SummarizeInput As String = "Cmd_SummarizeInput"
    Public Const Cmd_SummarizeTitle As String = "Cmd_SummarizeTitle"
    Public Const Cmd_SummarizeInvalidCount As String = "Cmd_SummarizeInvalidCount"
    ''' <summary>
    ''' One scope question with two answer keys, selection only or the entire document.
    ''' </summary>
    Public Const Cmd_ScopeQuestion As String = "Cmd_ScopeQuestion"
    Public Const Cmd_ScopeSelectionOnly As String = "Cmd_ScopeSelectionOnly"
    Public Const Cmd_ScopeEntireDocument As String = "Cmd_ScopeEntireDocument"

    ' DefineMyStyle
    Public Const Cmd_DefineMyStyleInstructions As String = "Cmd_DefineMyStyleInstructions"
    Public Const Cmd_DefineMyStyleTitle As String = "Cmd_DefineMyStyleTitle"

    ' Anonymize
    Public Const Cmd_SelectTextToAnonymize As String = "Cmd_SelectTextToAnonymize"
    Public Const Cmd_NoNERModelPath As String = "Cmd_NoNERModelPath"

    ' ClipboardCopy
    Public Const Cmd_OutlookResuming As String = "Cmd_OutlookResuming"
    ''' <summary>
    ''' These keys separate email-state cases: none selected, several selected, none are emails,
    ''' selected item not an email, and not in edit mode.
    ''' </summary>
    Public Const Cmd_OpenEmailForEditing As String = "Cmd_OpenEmailForEditing"
    Public Const Cmd_NoEmailSelected As String = "Cmd_NoEmailSelected"
    Public Const Cmd_MultipleEmailsSelected As String = "Cmd_MultipleEmailsSelected"
    Public Const Cmd_NoneAreEmails As String = "Cmd_NoneAreEmails"
    Public Const Cmd_NoUnansweredEmails As String = "Cmd_NoUnansweredEmails"
    Public Const Cmd_SelectedNotEmail As String = "Cmd_SelectedNotEmail"
    Public Const Cmd_UseOnlyWhenEditing As String = "Cmd_UseOnlyWhenEditing"
    Public Const Cmd_UseOnlyWithValidEmail As String = "Cmd_UseOnlyWithValidEmail"

    ' FreeStyle
    Public Const Cmd_FreestyleCanceled As String = "Cmd_FreestyleCanceled"
    Public Const Cmd_FreestyleTitle As String = "Cmd_FreestyleTitle"

    ' ClipboardInsert
    Public Const Cmd_NoFileObjectSelected As String = "Cmd_NoFileObjectSelected" ' Word

    ' General
    Public Const Cmd_DocSafetyBlockTitle As String = "Cmd_DocSafetyBlockTitle"
    ''' <summary>
    ''' DocSafety has separate Block and Warn title keys, plus Cmd_DocSafetyUnsupportedFile below.
    ''' </summary>
    Public Const Cmd_DocSafetyWarnTitle As String = "Cmd_DocSafetyWarnTitle"

    ''' <summary>
    ''' BatchLine follows the same Input, Title and Invalid triplet as the Shorten family above.
    ''' </summary>
    Public Const Cmd_BatchLineInput As String = "Cmd_BatchLineInput"
    Public Const Cmd_BatchLineTitle As String = "Cmd_BatchLineTitle"
    Public Const Cmd_BatchLineInvalid As String = "Cmd_BatchLineInvalid"
    Public Const Cmd_DocSafetyUnsupportedFile As String = "Cmd_DocSafetyUnsupportedFile"

    ' Excel versions

    Public Const Cmd_NoDirSelected As String = "Cmd_NoDirSelected"
    ''' <summary>
    ''' Excel command keys share the Cmd_ prefix with the Word ones. The host is not encoded in the
    ''' key.
    ''' </summary>
    Public Const Cmd_NoWorksheetContent As String = "Cmd_NoWorksheetContent"
    Public Const Cmd_WriteNeatlyContext As String = "Cmd_WriteNeatlyContext"
    Public Const Cmd_WriteNeatlyTitle As String = "Cmd_WriteNeatlyTitle"
    Public Const Cmd_ExcelSelectCells As String = "Cmd_ExcelSelectCells"
    Public Const Cmd_ExcelShortenInput As String = "Cmd_ExcelShortenInput"


#End Region

#Region "Common Folders Keys"

    ' styles
    Public Const Cmd_DefineMyStyleUsername As String = "Cmd_DefineMyStyleUsername"
    ''' <summary>
    ''' This region holds Cmd_, Common_, Audio_ and Ribbon_ keys together, so its name does not
    ''' match one prefix.
    ''' </summary>
    Public Const Cmd_DefineMyStyleUsernameTitle As String = "Cmd_DefineMyStyleUsernameTitle"
    Public Const Cmd_NoUsernameProvided As String = "Cmd_NoUsernameProvided"
    Public Const Cmd_NoOpenEmails As String = "Cmd_NoOpenEmails"
    Public Const Cmd_ProceedWithEmails As String = "Cmd_ProceedWithEmails"
    Public Const Cmd_DefineMyStyleAnalysis As String = "Cmd_DefineMyStyleAnalysis"
    Public Const Cmd_DefineMyStyleSavePrompt As String = "Cmd_DefineMyStyleSavePrompt"
    ''' <summary>
    ''' The two button keys name alternate and primary choices as paired Yes and No answers.
    ''' </summary>
    Public Const Cmd_YesUseAlternate As String = "Cmd_YesUseAlternate"
    Public Const Cmd_NoUsePrimary As String = "Cmd_NoUsePrimary"

    ' errors
    Public Const Cmd_ErrorOccurred As String = "Cmd_ErrorOccurred"

    ' checkII
    Public Const Cmd_CheckIITitle As String = "Cmd_CheckIITitle"
    Public Const Cmd_YesProceed As String = "Cmd_YesProceed"
    Public Const Cmd_NoProceedWithText As String = "Cmd_NoProceedWithText"

    ' no plaintext
    Public Const Cmd_PlainTextNotSupported As String = "Cmd_PlainTextNotSupported"
    Public Const Cmd_CannotAccessEditor As String = "Cmd_CannotAccessEditor"
    Public Const Cmd_AnswerInstructions As String = "Cmd_AnswerInstructions"
    Public Const Cmd_AnswersTitle As String = "Cmd_AnswersTitle"

    ' commands
    Public Const Cmd_OpenEmailToUseFunction As String = "Cmd_OpenEmailToUseFunction"
    Public Const Cmd_LLMNoContent As String = "Cmd_LLMNoContent"
    Public Const Cmd_DefineMyStyleIntroOutlook As String = "Cmd_DefineMyStyleIntroOutlook"
    ''' <summary>
    ''' Common_Continue is declared among Cmd_ keys. The key is found by its name, not by where it
    ''' sits.
    ''' </summary>
    Public Const Common_Continue As String = "Common_Continue"
    Public Const Cmd_EmailsToBeIncluded As String = "Cmd_EmailsToBeIncluded"

    ' clipboard command
    Public Const Cmd_ModelNotConfiguredClipboard As String = "Cmd_ModelNotConfiguredClipboard"
    ''' <summary>
    ''' Clipboard command keys separate a busy editor, save failures, and locked cases that did or
    ''' did not save.
    ''' </summary>
    Public Const Cmd_ContentCopiedClipboard As String = "Cmd_ContentCopiedClipboard"
    Public Const Cmd_ClipboardBusyEdit As String = "Cmd_ClipboardBusyEdit"
    Public Const Cmd_ClipboardSaveFailHint As String = "Cmd_ClipboardSaveFailHint"
    Public Const Cmd_ClipboardLockedSaved As String = "Cmd_ClipboardLockedSaved"
    Public Const Cmd_ClipboardLockedFailed As String = "Cmd_ClipboardLockedFailed"
    Public Const Cmd_EditedCopiedClipboard As String = "Cmd_EditedCopiedClipboard"
    Public Const Cmd_CouldNotAccessEditorClipboard As String = "Cmd_CouldNotAccessEditorClipboard"
    Public Const Cmd_CouldNotAccessEditorBusy As String = "Cmd_CouldNotAccessEditorBusy"
    Public Const Cmd_WordDocFailed As String = "Cmd_WordDocFailed"
    Public Const Cmd_LLMResultEdit As String = "Cmd_LLMResultEdit"
    Public Const Cmd_ClipboardInstructions As String = "Cmd_ClipboardInstructions"
    Public Const Cmd_InsertClipboardErrorLocked As String = "Cmd_InsertClipboardErrorLocked"
    Public Const Cmd_InsertClipboardFailed As String = "Cmd_InsertClipboardFailed"

    ' Audio tab / record sheet / recordings transfer sheet

    Public Const Audio_TabLive As String = "Audio_TabLive"
    ''' <summary>
    ''' Audio_ keys are shared by the audio section, the record sheet and the transfer sheet. Play
    ''' and StopPlay are separate from the recording controls.
    ''' </summary>
    Public Const Audio_TabRecordings As String = "Audio_TabRecordings"
    Public Const Audio_RecordStart As String = "Audio_RecordStart"
    Public Const Audio_Pause As String = "Audio_Pause"
    Public Const Audio_Resume As String = "Audio_Resume"
    Public Const Audio_StopSave As String = "Audio_StopSave"
    Public Const Audio_Cancel As String = "Audio_Cancel"
    Public Const Audio_EmptyState As String = "Audio_EmptyState"
    Public Const Audio_Play As String = "Audio_Play"
    Public Const Audio_StopPlay As String = "Audio_StopPlay"
    Public Const Audio_Rename As String = "Audio_Rename"
    Public Const Audio_Delete As String = "Audio_Delete"
    Public Const Audio_DeleteConfirm As String = "Audio_DeleteConfirm"
    Public Const Audio_SendToChat As String = "Audio_SendToChat"
    Public Const Audio_DefaultTitle As String = "Audio_DefaultTitle"
    Public Const Audio_StatusRecording As String = "Audio_StatusRecording"
    Public Const Audio_StatusPaused As String = "Audio_StatusPaused"
    Public Const Audio_AttachTitle As String = "Audio_AttachTitle"
    Public Const Audio_PickerEmpty As String = "Audio_PickerEmpty"
    Public Const Audio_PickerBusy As String = "Audio_PickerBusy"
    Public Const Audio_ErrPlayFailed As String = "Audio_ErrPlayFailed"
    Public Const Audio_ErrSaveFailed As String = "Audio_ErrSaveFailed"
    Public Const Audio_SendTo As String = "Audio_SendTo"
    Public Const Audio_SendToTitle As String = "Audio_SendToTitle"
    Public Const Audio_TargetChat As String = "Audio_TargetChat"
    Public Const Audio_NoModels As String = "Audio_NoModels"

    ''' <summary>
    ''' One shared label key serves transcription. Excel and Outlook each get their own Transcribe
    ''' and Dictate ScreenTip keys.
    ''' </summary>
    Public Const Ribbon_Transcribe_Label As String = "Ribbon_Transcribe_Label"
    Public Const Ribbon_Excel_Transcribe_ScreenTip As String = "Ribbon_Excel_Transcribe_ScreenTip"
    Public Const Ribbon_Excel_Dictate_ScreenTip As String = "Ribbon_Excel_Dictate_ScreenTip"
    Public Const Ribbon_Outlook_Transcribe_ScreenTip As String = "Ribbon_Outlook_Transcribe_ScreenTip"
    Public Const Ribbon_Outlook_Dictate_ScreenTip As String = "Ribbon_Outlook_Dictate_ScreenTip"
    Public Const Ribbon_QuickAccessLauncher_ScreenTip As String = "Ribbon_QuickAccessLauncher_ScreenTip"
#End Region

#Region "Word cmds"

    ' DocCheck

    Public Const Word_DocCheck_NoPathsConfigured As String = "Word_DocCheck_NoPathsConfigured"
    ''' <summary>
    ''' Word_DocCheck_ keys cover setup, script files, parameters, progress and results for one
    ''' document-check flow.
    ''' </summary>
    Public Const Word_DocCheck_NoWordApp As String = "Word_DocCheck_NoWordApp"
    Public Const Word_DocCheck_TitleDocumentCheck As String = "Word_DocCheck_TitleDocumentCheck"
    Public Const Word_DocCheck_EditScriptFiles As String = "Word_DocCheck_EditScriptFiles"
    Public Const Word_DocCheck_NoScriptFilesFound As String = "Word_DocCheck_NoScriptFilesFound"
    Public Const Word_DocCheck_SelectScript As String = "Word_DocCheck_SelectScript"
    Public Const Word_DocCheck_ScriptsTitle As String = "Word_DocCheck_ScriptsTitle"
    Public Const Word_DocCheck_ScriptEditorTitle As String = "Word_DocCheck_ScriptEditorTitle"
    Public Const Word_DocCheck_ErrorListingScripts As String = "Word_DocCheck_ErrorListingScripts"
    Public Const Word_DocCheck_NoTextToAnalyze As String = "Word_DocCheck_NoTextToAnalyze"
    Public Const Word_DocCheck_SelectEntireDocument As String = "Word_DocCheck_SelectEntireDocument"
    Public Const Word_DocCheck_NoRuleSetsFound As String = "Word_DocCheck_NoRuleSetsFound"
    ''' <summary>
    ''' Param keys name the fields of one parameter prompt, which is itself named by
    ''' Word_DocCheck_ParamsPrompt.
    ''' </summary>
    Public Const Word_DocCheck_ParamRuleSet As String = "Word_DocCheck_ParamRuleSet"
    Public Const Word_DocCheck_ParamOneClause As String = "Word_DocCheck_ParamOneClause"
    Public Const Word_DocCheck_ParamAddContext As String = "Word_DocCheck_ParamAddContext"
    Public Const Word_DocCheck_ParamBubbles As String = "Word_DocCheck_ParamBubbles"
    Public Const Word_DocCheck_ParamSummary As String = "Word_DocCheck_ParamSummary"
    Public Const Word_DocCheck_ParamOtherInstructions As String = "Word_DocCheck_ParamOtherInstructions"
    Public Const Word_DocCheck_ParamOutputLanguage As String = "Word_DocCheck_ParamOutputLanguage"
    Public Const Word_DocCheck_ParamsPrompt As String = "Word_DocCheck_ParamsPrompt"
    Public Const Word_DocCheck_Title As String = "Word_DocCheck_Title"
    Public Const Word_DocCheck_RuleSetNotResolved As String = "Word_DocCheck_RuleSetNotResolved"
    Public Const Word_DocCheck_NoRuleSetSelected As String = "Word_DocCheck_NoRuleSetSelected"
    Public Const Word_DocCheck_NoAdditionalContent As String = "Word_DocCheck_NoAdditionalContent"
    Public Const Word_DocCheck_ErrorGatheringDocs As String = "Word_DocCheck_ErrorGatheringDocs"
    Public Const Word_DocCheck_NoOtherDocuments As String = "Word_DocCheck_NoOtherDocuments"
    Public Const Word_DocCheck_SelectionNotAvailable As String = "Word_DocCheck_SelectionNotAvailable"
    Public Const Word_DocCheck_ErrorProcedure As String = "Word_DocCheck_ErrorProcedure"
    Public Const Word_DocCheck_ErrorEnumerateFiles As String = "Word_DocCheck_ErrorEnumerateFiles"
    Public Const Word_DocCheck_ErrorParseFile As String = "Word_DocCheck_ErrorParseFile"
    Public Const Word_DocCheck_OneClauseNotSupported As String = "Word_DocCheck_OneClauseNotSupported"
    Public Const Word_DocCheck_AnalysisCompleted As String = "Word_DocCheck_AnalysisCompleted"
    Public Const Word_DocCheck_OneClauseFailed As String = "Word_DocCheck_OneClauseFailed"
    Public Const Word_DocCheck_NoValidRecords As String = "Word_DocCheck_NoValidRecords"
    Public Const Word_DocCheck_DebugRecordJsons As String = "Word_DocCheck_DebugRecordJsons"
    ''' <summary>
    ''' Progress keys name the stages: rule zero of n, analyzing rules, final report and summary.
    ''' </summary>
    Public Const Word_DocCheck_ProgressRuleZeroOf As String = "Word_DocCheck_ProgressRuleZeroOf"
    Public Const Word_DocCheck_ProgressAnalyzingRules As String = "Word_DocCheck_ProgressAnalyzingRules"
    Public Const Word_DocCheck_CouldNotComplete As String = "Word_DocCheck_CouldNotComplete"
    Public Const Word_DocCheck_NoServiceResult As String = "Word_DocCheck_NoServiceResult"
    Public Const Word_DocCheck_ProgressFinalReport As String = "Word_DocCheck_ProgressFinalReport"
    Public Const Word_DocCheck_AnalysisTime As String = "Word_DocCheck_AnalysisTime"
    Public Const Word_DocCheck_ProgressSummary As String = "Word_DocCheck_ProgressSummary"
    Public Const Word_DocCheck_AnalysisCompletedComments As String = "Word_DocCheck_AnalysisCompletedComments"
    Public Const Word_DocCheck_MultiClauseFailed As String = "Word_DocCheck_MultiClauseFailed"
    Public Const Word_DocCheck_Elapsed As String = "Word_DocCheck_Elapsed"
    Public Const Word_DocCheck_FindingsIntro As String = "Word_DocCheck_FindingsIntro"
    Public Const Word_DocCheck_PaneTitle As String = "Word_DocCheck_PaneTitle"

    ' Word.ApplyDocStyle keys
    Public Const Word_DocStyle_NoPathsWarning As String = "Word_DocStyle_NoPathsWarning"
    Public Const Word_DocStyle_SaveLocationQuestion As String = "Word_DocStyle_SaveLocationQuestion"
    Public Const Word_DocStyle_SaveCentral As String = "Word_DocStyle_SaveCentral"
    Public Const Word_DocStyle_SaveLocal As String = "Word_DocStyle_SaveLocal"
    Public Const Word_DocStyle_SaveLocationTitle As String = "Word_DocStyle_SaveLocationTitle"
    Public Const Word_DocStyle_TemplateNamePrompt As String = "Word_DocStyle_TemplateNamePrompt"
    Public Const Word_DocStyle_TemplateNameTitle As String = "Word_DocStyle_TemplateNameTitle"
    Public Const Word_DocStyle_TemplateExists As String = "Word_DocStyle_TemplateExists"
    Public Const Word_DocStyle_OverwriteQuestion As String = "Word_DocStyle_OverwriteQuestion"
    Public Const Word_DocStyle_Overwrite As String = "Word_DocStyle_Overwrite"
    Public Const Word_DocStyle_FileExistsTitle As String = "Word_DocStyle_FileExistsTitle"
    Public Const Word_DocStyle_CouldNotSaveFile As String = "Word_DocStyle_CouldNotSaveFile"
    Public Const Word_DocStyle_TemplateCreated As String = "Word_DocStyle_TemplateCreated"
    Public Const Word_DocStyle_TemplateLocation As String = "Word_DocStyle_TemplateLocation"
    Public Const Word_DocStyle_EditTemplateQuestion As String = "Word_DocStyle_EditTemplateQuestion"
    Public Const Word_DocStyle_TipUnparsedStyles As String = "Word_DocStyle_TipUnparsedStyles"
    Public Const Word_DocStyle_EditTemplate As String = "Word_DocStyle_EditTemplate"
    Public Const Word_DocStyle_TemplateCreatedTitle As String = "Word_DocStyle_TemplateCreatedTitle"
    Public Const Word_DocStyle_TemplateEditorTitle As String = "Word_DocStyle_TemplateEditorTitle"
    Public Const Word_DocStyle_ErrorExtracting As String = "Word_DocStyle_ErrorExtracting"
    Public Const Word_DocStyle_NoPathsConfigured As String = "Word_DocStyle_NoPathsConfigured"
    Public Const Word_DocStyle_NoSelectionQuestion As String = "Word_DocStyle_NoSelectionQuestion"
    Public Const Word_DocStyle_YesEntireDocument As String = "Word_DocStyle_YesEntireDocument"
    Public Const Word_DocStyle_ApplyTitle As String = "Word_DocStyle_ApplyTitle"
    Public Const Word_DocStyle_NoTemplatesFound As String = "Word_DocStyle_NoTemplatesFound"
    ''' <summary>
    ''' Param keys for applying a style, one per setting. The list-reset and heading-max settings
    ''' have option keys right below.
    ''' </summary>
    Public Const Word_DocStyle_ParamTemplate As String = "Word_DocStyle_ParamTemplate"
    Public Const Word_DocStyle_ParamApplyStyleDefs As String = "Word_DocStyle_ParamApplyStyleDefs"
    Public Const Word_DocStyle_ParamPreview As String = "Word_DocStyle_ParamPreview"
    Public Const Word_DocStyle_ParamUseConfidence As String = "Word_DocStyle_ParamUseConfidence"
    Public Const Word_DocStyle_ParamConfidenceThreshold As String = "Word_DocStyle_ParamConfidenceThreshold"
    Public Const Word_DocStyle_ParamProcessTables As String = "Word_DocStyle_ParamProcessTables"
    Public Const Word_DocStyle_ParamFastMode As String = "Word_DocStyle_ParamFastMode"
    ''' <summary>
    ''' Three list-reset options, Off, RuleBased and LLM, are declared before the ParamListReset key
    ''' they belong to.
    ''' </summary>
    Public Const Word_DocStyle_ListResetOff As String = "Word_DocStyle_ListResetOff"
    Public Const Word_DocStyle_ListResetRuleBased As String = "Word_DocStyle_ListResetRuleBased"
    Public Const Word_DocStyle_ListResetLLM As String = "Word_DocStyle_ListResetLLM"
    Public Const Word_DocStyle_ParamListReset As String = "Word_DocStyle_ParamListReset"
    ''' <summary>
    ''' HeadingLevelNever is one option of ParamHeadingMax.
    ''' </summary>
    Public Const Word_DocStyle_HeadingLevelNever As String = "Word_DocStyle_HeadingLevelNever"
    Public Const Word_DocStyle_ParamHeadingMax As String = "Word_DocStyle_ParamHeadingMax"
    Public Const Word_DocStyle_ParamDocumentContext As String = "Word_DocStyle_ParamDocumentContext"
    Public Const Word_DocStyle_ParamTrackChanges As String = "Word_DocStyle_ParamTrackChanges"
    Public Const Word_DocStyle_ParamRestoreInline As String = "Word_DocStyle_ParamRestoreInline"
    Public Const Word_DocStyle_ParamRemoveEmpty As String = "Word_DocStyle_ParamRemoveEmpty"
    Public Const Word_DocStyle_ParamShowReport As String = "Word_DocStyle_ParamShowReport"
    Public Const Word_DocStyle_ConfigurePrompt As String = "Word_DocStyle_ConfigurePrompt"
    Public Const Word_DocStyle_TemplateNotResolved As String = "Word_DocStyle_TemplateNotResolved"
    Public Const Word_DocStyle_CouldNotReadTemplate As String = "Word_DocStyle_CouldNotReadTemplate"
    Public Const Word_DocStyle_InvalidJson As String = "Word_DocStyle_InvalidJson"
    Public Const Word_DocStyle_ReportIntro As String = "Word_DocStyle_ReportIntro"
    Public Const Word_DocStyle_ReportClipboardNote As String = "Word_DocStyle_ReportClipboardNote"
    Public Const Word_DocStyle_ReportTitle As String = "Word_DocStyle_ReportTitle"
    Public Const Word_DocStyle_ErrorApplying As String = "Word_DocStyle_ErrorApplying"
    Public Const Word_DocStyle_ProgressTitle As String = "Word_DocStyle_ProgressTitle"
    Public Const Word_DocStyle_ProgressApplying As String = "Word_DocStyle_ProgressApplying"
    Public Const Word_DocStyle_ProgressProcessingPara As String = "Word_DocStyle_ProgressProcessingPara"
    ''' <summary>
    ''' Preview keys cover the question, confidence, text and skip, plus what happens if the preview
    ''' closes without a selection.
    ''' </summary>
    Public Const Word_DocStyle_PreviewQuestion As String = "Word_DocStyle_PreviewQuestion"
    Public Const Word_DocStyle_PreviewConfidence As String = "Word_DocStyle_PreviewConfidence"
    Public Const Word_DocStyle_PreviewText As String = "Word_DocStyle_PreviewText"
    Public Const Word_DocStyle_PreviewSkip As String = "Word_DocStyle_PreviewSkip"
    Public Const Word_DocStyle_PreviewTitle As String = "Word_DocStyle_PreviewTitle"
    Public Const Word_DocStyle_PreviewClosedNoSelection As String = "Word_DocStyle_PreviewClosedNoSelection"
    Public Const Word_DocStyle_ContinueOrAbort As String = "Word_DocStyle_ContinueOrAbort"
    Public Const Word_DocStyle_ContinueWithoutPreview As String = "Word_DocStyle_ContinueWithoutPreview"
    Public Const Word_DocStyle_ContinueTitle As String = "Word_DocStyle_ContinueTitle"
    ''' <summary>
    ''' Style-update keys form a yes-or-no step that can skip updating styles.
    ''' </summary>
    Public Const Word_DocStyle_AllStylesExist As String = "Word_DocStyle_AllStylesExist"
    Public Const Word_DocStyle_UpdateStylesWarning As String = "Word_DocStyle_UpdateStylesWarning"
    Public Const Word_DocStyle_UpdateStylesQuestion As String = "Word_DocStyle_UpdateStylesQuestion"
    Public Const Word_DocStyle_YesUpdateStyles As String = "Word_DocStyle_YesUpdateStyles"
    Public Const Word_DocStyle_NoSkipStyleUpdate As String = "Word_DocStyle_NoSkipStyleUpdate"
    Public Const Word_DocStyle_StyleUpdateTitle As String = "Word_DocStyle_StyleUpdateTitle"


    'helpers
    ' Compare
    Public Const Word_Helpers_Compare_Title As String = "Word_Helpers_Compare_Title"
    ''' <summary>
    ''' Compare keys for Word cover missing Word, document or result cases first, then the button
    ''' and step texts.
    ''' </summary>
    Public Const Word_Helpers_Compare_WordNotRunning As String = "Word_Helpers_Compare_WordNotRunning"
    Public Const Word_Helpers_Compare_NoWordApp As String = "Word_Helpers_Compare_NoWordApp"
    Public Const Word_Helpers_Compare_NoDocumentOpen As String = "Word_Helpers_Compare_NoDocumentOpen"
    Public Const Word_Helpers_Compare_NoActiveDocument As String = "Word_Helpers_Compare_NoActiveDocument"
    Public Const Word_Helpers_Compare_NoOtherDocument As String = "Word_Helpers_Compare_NoOtherDocument"
    Public Const Word_Helpers_Compare_UnnamedDocument As String = "Word_Helpers_Compare_UnnamedDocument"
    Public Const Word_Helpers_Compare_UnknownDocument As String = "Word_Helpers_Compare_UnknownDocument"
    Public Const Word_Helpers_Compare_SelectDocument As String = "Word_Helpers_Compare_SelectDocument"
    Public Const Word_Helpers_Compare_NoComparisonDocument As String = "Word_Helpers_Compare_NoComparisonDocument"
    Public Const Word_Helpers_Compare_NoComparisonResult As String = "Word_Helpers_Compare_NoComparisonResult"
    ''' <summary>
    ''' Btn keys label the actions on a comparison result.
    ''' </summary>
    Public Const Word_Helpers_Compare_BtnSummarizeChanges As String = "Word_Helpers_Compare_BtnSummarizeChanges"
    Public Const Word_Helpers_Compare_BtnSendToPdf As String = "Word_Helpers_Compare_BtnSendToPdf"
    Public Const Word_Helpers_Compare_BtnCopyToClipboard As String = "Word_Helpers_Compare_BtnCopyToClipboard"
    Public Const Word_Helpers_Compare_BtnSendToDocument As String = "Word_Helpers_Compare_BtnSendToDocument"
    Public Const Word_Helpers_Compare_BtnCompareSelected As String = "Word_Helpers_Compare_BtnCompareSelected"
    Public Const Word_Helpers_Compare_BtnSelectionReady As String = "Word_Helpers_Compare_BtnSelectionReady"
    Public Const Word_Helpers_Compare_FileNoLongerAvailable As String = "Word_Helpers_Compare_FileNoLongerAvailable"
    Public Const Word_Helpers_Compare_CopiedToClipboard As String = "Word_Helpers_Compare_CopiedToClipboard"
    Public Const Word_Helpers_Compare_CopyFailed As String = "Word_Helpers_Compare_CopyFailed"
    Public Const Word_Helpers_Compare_OpenInWordFailed As String = "Word_Helpers_Compare_OpenInWordFailed"
    Public Const Word_Helpers_Compare_ActiveTitle As String = "Word_Helpers_Compare_ActiveTitle"
    Public Const Word_Helpers_Compare_SelectionTitle As String = "Word_Helpers_Compare_SelectionTitle"
    Public Const Word_Helpers_Compare_Failed As String = "Word_Helpers_Compare_Failed"
    Public Const Word_Helpers_Compare_SelectedFailed As String = "Word_Helpers_Compare_SelectedFailed"
    ''' <summary>
    ''' A two-step range comparison has Step1 and Step2 titles and separate first and second
    ''' selection prompts. SelectSecondRangeWithCount is a separate variant.
    ''' </summary>
    Public Const Word_Helpers_Compare_SelectedStep1Title As String = "Word_Helpers_Compare_SelectedStep1Title"
    Public Const Word_Helpers_Compare_SelectedStep2Title As String = "Word_Helpers_Compare_SelectedStep2Title"
    Public Const Word_Helpers_Compare_SelectFirstRange As String = "Word_Helpers_Compare_SelectFirstRange"
    Public Const Word_Helpers_Compare_SelectSecondRange As String = "Word_Helpers_Compare_SelectSecondRange"
    Public Const Word_Helpers_Compare_SelectSecondRangeWithCount As String = "Word_Helpers_Compare_SelectSecondRangeWithCount"
    Public Const Word_Helpers_Compare_NoFirstSelection As String = "Word_Helpers_Compare_NoFirstSelection"
    Public Const Word_Helpers_Compare_NoSecondSelection As String = "Word_Helpers_Compare_NoSecondSelection"
    Public Const Word_Helpers_Compare_RangesIdentical As String = "Word_Helpers_Compare_RangesIdentical"
    Public Const Word_Helpers_Compare_UnevenParagraphs As String = "Word_Helpers_Compare_UnevenParagraphs"
    Public Const Word_Helpers_Compare_HalvesWindowTitle As String = "Word_Helpers_Compare_HalvesWindowTitle"

    'helpers Pdf
    Public Const Word_Helpers_Pdf_ExportTitle As String = "Word_Helpers_Pdf_ExportTitle"
    ''' <summary>
    ''' Pdf keys cover missing HTML or document, the path prompts in inline and plain form, success
    ''' and failure.
    ''' </summary>
    Public Const Word_Helpers_Pdf_HtmlNotAvailable As String = "Word_Helpers_Pdf_HtmlNotAvailable"
    Public Const Word_Helpers_Pdf_DocNotAvailable As String = "Word_Helpers_Pdf_DocNotAvailable"
    Public Const Word_Helpers_Pdf_EnterPathInline As String = "Word_Helpers_Pdf_EnterPathInline"
    Public Const Word_Helpers_Pdf_EnterPath As String = "Word_Helpers_Pdf_EnterPath"
    Public Const Word_Helpers_Pdf_EnterPathHint As String = "Word_Helpers_Pdf_EnterPathHint"
    Public Const Word_Helpers_Pdf_ExportSuccess As String = "Word_Helpers_Pdf_ExportSuccess"
    Public Const Word_Helpers_Pdf_BtnYesOpen As String = "Word_Helpers_Pdf_BtnYesOpen"
    Public Const Word_Helpers_Pdf_CouldNotOpen As String = "Word_Helpers_Pdf_CouldNotOpen"
    Public Const Word_Helpers_Pdf_ExportFailed As String = "Word_Helpers_Pdf_ExportFailed"

    'helper Flatten
    Public Const Word_Helpers_Flatten_Title As String = "Word_Helpers_Flatten_Title"
    ''' <summary>
    ''' Flatten keys include a drag-drop label, subfolder and output-location choices, and a DPI
    ''' prompt.
    ''' </summary>
    Public Const Word_Helpers_Flatten_DragDropLabel As String = "Word_Helpers_Flatten_DragDropLabel"
    Public Const Word_Helpers_Flatten_UnsupportedFileType As String = "Word_Helpers_Flatten_UnsupportedFileType"
    Public Const Word_Helpers_Flatten_IncludeSubdirs As String = "Word_Helpers_Flatten_IncludeSubdirs"
    Public Const Word_Helpers_Flatten_NoPdfFound As String = "Word_Helpers_Flatten_NoPdfFound"
    Public Const Word_Helpers_Flatten_ConfirmManyFiles As String = "Word_Helpers_Flatten_ConfirmManyFiles"
    Public Const Word_Helpers_Flatten_OutputLocation As String = "Word_Helpers_Flatten_OutputLocation"
    Public Const Word_Helpers_Flatten_BtnInSubdirectory As String = "Word_Helpers_Flatten_BtnInSubdirectory"
    Public Const Word_Helpers_Flatten_BtnSameLocation As String = "Word_Helpers_Flatten_BtnSameLocation"
    Public Const Word_Helpers_Flatten_DpiPrompt As String = "Word_Helpers_Flatten_DpiPrompt"
    ''' <summary>
    ''' Three DPI option keys, 150, 200 and 300, with Word_Helpers_Flatten_InvalidDpi for any other
    ''' entry.
    ''' </summary>
    Public Const Word_Helpers_Flatten_Dpi150 As String = "Word_Helpers_Flatten_Dpi150"
    Public Const Word_Helpers_Flatten_Dpi200 As String = "Word_Helpers_Flatten_Dpi200"
    Public Const Word_Helpers_Flatten_Dpi300 As String = "Word_Helpers_Flatten_Dpi300"
    Public Const Word_Helpers_Flatten_InvalidDpi As String = "Word_Helpers_Flatten_InvalidDpi"
    Public Const Word_Helpers_Flatten_ProgressStart As String = "Word_Helpers_Flatten_ProgressStart"
    Public Const Word_Helpers_Flatten_SummarySuccess As String = "Word_Helpers_Flatten_SummarySuccess"
    Public Const Word_Helpers_Flatten_SummaryDpi As String = "Word_Helpers_Flatten_SummaryDpi"

    'helper Convert
    Public Const Word_Helpers_Convert_Title As String = "Word_Helpers_Convert_Title"
    ''' <summary>
    ''' Convert keys cover drag-drop, unsupported files, progress, the summary, and inserting into
    ''' the document.
    ''' </summary>
    Public Const Word_Helpers_Convert_DragDropLabel As String = "Word_Helpers_Convert_DragDropLabel"
    Public Const Word_Helpers_Convert_UnsupportedFileType As String = "Word_Helpers_Convert_UnsupportedFileType"
    Public Const Word_Helpers_Convert_NoSupportedFiles As String = "Word_Helpers_Convert_NoSupportedFiles"
    Public Const Word_Helpers_Convert_UnsupportedIgnored As String = "Word_Helpers_Convert_UnsupportedIgnored"
    Public Const Word_Helpers_Convert_ProgressStart As String = "Word_Helpers_Convert_ProgressStart"
    Public Const Word_Helpers_Convert_SummarySuccess As String = "Word_Helpers_Convert_SummarySuccess"
    Public Const Word_Helpers_Convert_SummaryOutputFile As String = "Word_Helpers_Convert_SummaryOutputFile"
    Public Const Word_Helpers_Convert_SummaryOutputFiles As String = "Word_Helpers_Convert_SummaryOutputFiles"
    Public Const Word_Helpers_Convert_SummarySkipped As String = "Word_Helpers_Convert_SummarySkipped"
    Public Const Word_Helpers_Convert_SummaryUnsupported As String = "Word_Helpers_Convert_SummaryUnsupported"
    Public Const Word_Helpers_Convert_InsertedIntoDocument As String = "Word_Helpers_Convert_InsertedIntoDocument"
    Public Const Word_Helpers_Convert_InsertFailed As String = "Word_Helpers_Convert_InsertFailed"
    Public Const Word_Helpers_Convert_NoWordSelection As String = "Word_Helpers_Convert_NoWordSelection"
    Public Const Word_Helpers_Convert_DialogTitle As String = "Word_Helpers_Convert_DialogTitle"
    Public Const Word_Helpers_Convert_DialogSubtitle As String = "Word_Helpers_Convert_DialogSubtitle"
    Public Const Word_Helpers_Convert_SelectedSource As String = "Word_Helpers_Convert_SelectedSource"
    Public Const Word_Helpers_Convert_ChooseOutput As String = "Word_Helpers_Convert_ChooseOutput"
    ''' <summary>
    ''' Each output option has a Desc key. OptInsertDisabledDesc is a third text, for the insert
    ''' option when it is not available.
    ''' </summary>
    Public Const Word_Helpers_Convert_OptSaveFiles As String = "Word_Helpers_Convert_OptSaveFiles"
    Public Const Word_Helpers_Convert_OptSaveFilesDesc As String = "Word_Helpers_Convert_OptSaveFilesDesc"
    Public Const Word_Helpers_Convert_OptInsert As String = "Word_Helpers_Convert_OptInsert"
    Public Const Word_Helpers_Convert_OptInsertDesc As String = "Word_Helpers_Convert_OptInsertDesc"
    Public Const Word_Helpers_Convert_OptInsertDisabledDesc As String = "Word_Helpers_Convert_OptInsertDisabledDesc"
    Public Const Word_Helpers_Convert_BtnConvert As String = "Word_Helpers_Convert_BtnConvert"
    Public Const Word_Helpers_Convert_NoOutputSelected As String = "Word_Helpers_Convert_NoOutputSelected"

    ' helper Common
    Public Const Word_Helpers_FailedCreateOutputDir As String = "Word_Helpers_FailedCreateOutputDir"
    ''' <summary>
    ''' These helper keys carry no tool segment. Any of the file helpers above can use them for
    ''' progress and summaries.
    ''' </summary>
    Public Const Word_Helpers_ProgressProcessingFile As String = "Word_Helpers_ProgressProcessingFile"
    Public Const Word_Helpers_SummaryCancelled As String = "Word_Helpers_SummaryCancelled"
    Public Const Word_Helpers_SummaryOutputDir As String = "Word_Helpers_SummaryOutputDir"
    Public Const Word_Helpers_SummaryFailed As String = "Word_Helpers_SummaryFailed"
    Public Const Word_Helpers_SummaryAndMore As String = "Word_Helpers_SummaryAndMore"
    Public Const Word_Helpers_SummaryLogCopied As String = "Word_Helpers_SummaryLogCopied"
    Public Const Word_Helpers_OperationAborted As String = "Word_Helpers_OperationAborted"

    ' helper Common (ScopeHelper sub expects)
    Public Const Word_Helpers_ScopeEntireDocument As String = "Word_Helpers_ScopeEntireDocument"
    ''' <summary>
    ''' Scope keys and DocRef keys come in pairs for the whole document and the selected text.
    ''' </summary>
    Public Const Word_Helpers_ScopeSelectedText As String = "Word_Helpers_ScopeSelectedText"
    Public Const Word_Helpers_DocRefDocument As String = "Word_Helpers_DocRefDocument"
    Public Const Word_Helpers_DocRefSelectedText As String = "Word_Helpers_DocRefSelectedText"

    ' RevisionsSummary
    Public Const Word_Helpers_Summary_Title As String = "Word_Helpers_Summary_Title"
    ''' <summary>
    ''' Summary keys for revisions separate an LLM error from an AI service error. CoveringFromDate
    ''' and CoveringAll describe the covered date range.
    ''' </summary>
    Public Const Word_Helpers_Summary_DialogTitle As String = "Word_Helpers_Summary_DialogTitle"
    Public Const Word_Helpers_Summary_Failed As String = "Word_Helpers_Summary_Failed"
    Public Const Word_Helpers_Summary_LlmError As String = "Word_Helpers_Summary_LlmError"
    Public Const Word_Helpers_Summary_AiServiceError As String = "Word_Helpers_Summary_AiServiceError"
    Public Const Word_Helpers_Summary_AlreadyRunning As String = "Word_Helpers_Summary_AlreadyRunning"
    Public Const Word_Helpers_Summary_DatePrompt As String = "Word_Helpers_Summary_DatePrompt"
    Public Const Word_Helpers_Summary_InvalidDate As String = "Word_Helpers_Summary_InvalidDate"
    Public Const Word_Helpers_Summary_StatusAnalyzing As String = "Word_Helpers_Summary_StatusAnalyzing"
    Public Const Word_Helpers_Summary_DateInfoSuffix As String = "Word_Helpers_Summary_DateInfoSuffix"
    Public Const Word_Helpers_Summary_NoRevisionsFound As String = "Word_Helpers_Summary_NoRevisionsFound"
    Public Const Word_Helpers_Summary_CoveringFromDate As String = "Word_Helpers_Summary_CoveringFromDate"
    Public Const Word_Helpers_Summary_CoveringAll As String = "Word_Helpers_Summary_CoveringAll"

    ' Helpers.ContentControls
    Public Const Word_Helpers_ContentControls_ConfirmAll As String = "Word_Helpers_ContentControls_ConfirmAll"
    ''' <summary>
    ''' ContentControls keys cover confirmation, success, a general error, a protected document and
    ''' a missing range.
    ''' </summary>
    Public Const Word_Helpers_ContentControls_Removed As String = "Word_Helpers_ContentControls_Removed"
    Public Const Word_Helpers_ContentControls_Error As String = "Word_Helpers_ContentControls_Error"
    Public Const Word_Helpers_ContentControls_DocProtected As String = "Word_Helpers_ContentControls_DocProtected"
    Public Const Word_Helpers_ContentControls_NoRange As String = "Word_Helpers_ContentControls_NoRange"

    ' «Accept Format»
    Public Const Word_Helpers_AcceptFormat_NoRevisions As String = "Word_Helpers_AcceptFormat_NoRevisions"
    ''' <summary>
    ''' AcceptFormat keys split the outcomes by whether the user aborted and whether any revisions
    ''' were accepted before that.
    ''' </summary>
    Public Const Word_Helpers_AcceptFormat_Splash As String = "Word_Helpers_AcceptFormat_Splash"
    Public Const Word_Helpers_AcceptFormat_AbortedByUser As String = "Word_Helpers_AcceptFormat_AbortedByUser"
    Public Const Word_Helpers_AcceptFormat_AcceptedBeforeAbort As String = "Word_Helpers_AcceptFormat_AcceptedBeforeAbort"
    Public Const Word_Helpers_AcceptFormat_NoneBeforeAbort As String = "Word_Helpers_AcceptFormat_NoneBeforeAbort"
    Public Const Word_Helpers_AcceptFormat_Accepted As String = "Word_Helpers_AcceptFormat_Accepted"
    Public Const Word_Helpers_AcceptFormat_NonePure As String = "Word_Helpers_AcceptFormat_NonePure"
    Public Const Word_Helpers_AcceptFormat_StructuralRemain As String = "Word_Helpers_AcceptFormat_StructuralRemain"
    Public Const Word_Helpers_AcceptFormat_NoteEmbedded As String = "Word_Helpers_AcceptFormat_NoteEmbedded"

    ' Regex
    Public Const Word_Helpers_Regex_Title As String = "Word_Helpers_Regex_Title"
    ''' <summary>
    ''' Word regex keys cover the same steps as the Excel_Helpers_Regex keys, but each host has its
    ''' own keys.
    ''' </summary>
    Public Const Word_Helpers_Regex_PatternPrompt As String = "Word_Helpers_Regex_PatternPrompt"
    Public Const Word_Helpers_Regex_OptionsPrompt As String = "Word_Helpers_Regex_OptionsPrompt"
    Public Const Word_Helpers_Regex_ReplacementPrompt As String = "Word_Helpers_Regex_ReplacementPrompt"
    Public Const Word_Helpers_Regex_CountMismatch As String = "Word_Helpers_Regex_CountMismatch"
    Public Const Word_Helpers_Regex_InvalidPattern As String = "Word_Helpers_Regex_InvalidPattern"
    Public Const Word_Helpers_Regex_NoMatches As String = "Word_Helpers_Regex_NoMatches"
    Public Const Word_Helpers_Regex_ReplacementsMade As String = "Word_Helpers_Regex_ReplacementsMade"
    Public Const Word_Helpers_Regex_SearchComplete As String = "Word_Helpers_Regex_SearchComplete"

    ' TimeSpan
    Public Const Word_Helpers_TimeSpan_UserPrompt As String = "Word_Helpers_TimeSpan_UserPrompt"
    ''' <summary>
    ''' TimeSpan keys cover user and date prompts, output lines for the earliest, first and last
    ''' markup and the span, and two no-markup cases.
    ''' </summary>
    Public Const Word_Helpers_TimeSpan_DatePrompt As String = "Word_Helpers_TimeSpan_DatePrompt"
    Public Const Word_Helpers_TimeSpan_InvalidDate As String = "Word_Helpers_TimeSpan_InvalidDate"
    Public Const Word_Helpers_TimeSpan_Format As String = "Word_Helpers_TimeSpan_Format"
    Public Const Word_Helpers_TimeSpan_UsersInvolved As String = "Word_Helpers_TimeSpan_UsersInvolved"
    Public Const Word_Helpers_TimeSpan_User As String = "Word_Helpers_TimeSpan_User"
    Public Const Word_Helpers_TimeSpan_EarliestConsidered As String = "Word_Helpers_TimeSpan_EarliestConsidered"
    Public Const Word_Helpers_TimeSpan_FirstMarkup As String = "Word_Helpers_TimeSpan_FirstMarkup"
    Public Const Word_Helpers_TimeSpan_LastMarkup As String = "Word_Helpers_TimeSpan_LastMarkup"
    Public Const Word_Helpers_TimeSpan_Span As String = "Word_Helpers_TimeSpan_Span"
    Public Const Word_Helpers_TimeSpan_NoMarkups As String = "Word_Helpers_TimeSpan_NoMarkups"
    Public Const Word_Helpers_TimeSpan_NoMarkupsForUser As String = "Word_Helpers_TimeSpan_NoMarkupsForUser"
    Public Const Word_Helpers_TimeSpan_Error As String = "Word_Helpers_TimeSpan_Error"

    ' RevisionsExtract (synchronized with FormatRuns in feature «Accept Format»)
    Public Const Word_Helpers_RevisionsExtract_Error As String = "Word_Helpers_RevisionsExtract_Error"
    ''' <summary>
    ''' FormatRuns_Error is declared beside RevisionsExtract_Error, as the comment above links the
    ''' two.
    ''' </summary>
    Public Const Word_Helpers_FormatRuns_Error As String = "Word_Helpers_FormatRuns_Error"

    ' ContextSearch
    Public Const Word_ContextSearch_Intro As String = "Word_ContextSearch_Intro"
    ''' <summary>
    ''' ContextSearch keys hold three method options, AI, Similar and Keywords, under ParamMethod.
    ''' </summary>
    Public Const Word_ContextSearch_ParamQuery As String = "Word_ContextSearch_ParamQuery"
    Public Const Word_ContextSearch_ParamMethod As String = "Word_ContextSearch_ParamMethod"
    Public Const Word_ContextSearch_ParamNextOnly As String = "Word_ContextSearch_ParamNextOnly"
    Public Const Word_ContextSearch_MethodAI As String = "Word_ContextSearch_MethodAI"
    Public Const Word_ContextSearch_MethodSimilar As String = "Word_ContextSearch_MethodSimilar"
    Public Const Word_ContextSearch_MethodKeywords As String = "Word_ContextSearch_MethodKeywords"
    Public Const Word_ContextSearch_Preparing As String = "Word_ContextSearch_Preparing"
    Public Const Word_ContextSearch_EmptyDocument As String = "Word_ContextSearch_EmptyDocument"
    Public Const Word_ContextSearch_ResultsHeadline As String = "Word_ContextSearch_ResultsHeadline"
    ''' <summary>
    ''' Headline has a separate key for one result and another for weak results.
    ''' </summary>
    Public Const Word_ContextSearch_ResultsHeadlineOne As String = "Word_ContextSearch_ResultsHeadlineOne"
    Public Const Word_ContextSearch_ResultsHeadlineWeak As String = "Word_ContextSearch_ResultsHeadlineWeak"
    Public Const Word_ContextSearch_ResultsPage As String = "Word_ContextSearch_ResultsPage"
    Public Const Word_ContextSearch_ResultsScore As String = "Word_ContextSearch_ResultsScore"
    Public Const Word_ContextSearch_ResultsSelectAll As String = "Word_ContextSearch_ResultsSelectAll"
    Public Const Word_ContextSearch_ResultsSelectNone As String = "Word_ContextSearch_ResultsSelectNone"
    Public Const Word_ContextSearch_ResultsActionCaption As String = "Word_ContextSearch_ResultsActionCaption"
    Public Const Word_ContextSearch_ResultsAddComment As String = "Word_ContextSearch_ResultsAddComment"
    Public Const Word_ContextSearch_ResultsHighlight As String = "Word_ContextSearch_ResultsHighlight"
    Public Const Word_ContextSearch_ResultsApply As String = "Word_ContextSearch_ResultsApply"
    Public Const Word_ContextSearch_ResultsNothingSelected As String = "Word_ContextSearch_ResultsNothingSelected"
    Public Const Word_ContextSearch_ResultsNoAction As String = "Word_ContextSearch_ResultsNoAction"

    ' Titles/Headings pane
    Public Const Word_Titles_WindowTitle As String = "Word_Titles_WindowTitle"
    ''' <summary>
    ''' Titles keys include four position options: before the selection, document start, at the
    ''' cursor, or replacing a heading.
    ''' </summary>
    Public Const Word_Titles_Headline As String = "Word_Titles_Headline"
    Public Const Word_Titles_ChosenCaption As String = "Word_Titles_ChosenCaption"
    Public Const Word_Titles_StyleCaption As String = "Word_Titles_StyleCaption"
    Public Const Word_Titles_PositionCaption As String = "Word_Titles_PositionCaption"
    Public Const Word_Titles_StyleKeep As String = "Word_Titles_StyleKeep"
    Public Const Word_Titles_PosBeforeSelection As String = "Word_Titles_PosBeforeSelection"
    Public Const Word_Titles_PosDocumentStart As String = "Word_Titles_PosDocumentStart"
    Public Const Word_Titles_PosAtCursor As String = "Word_Titles_PosAtCursor"
    Public Const Word_Titles_PosReplaceHeading As String = "Word_Titles_PosReplaceHeading"
    Public Const Word_Titles_Apply As String = "Word_Titles_Apply"
    Public Const Word_Titles_Clipboard As String = "Word_Titles_Clipboard"
    Public Const Word_Titles_NothingChosen As String = "Word_Titles_NothingChosen"
    Public Const Word_Titles_NoneFound As String = "Word_Titles_NoneFound"

    ' Suggest Headings pane
    Public Const Word_Headings_Headline As String = "Word_Headings_Headline"
    ''' <summary>
    ''' Headings keys separate a one-item headline and a done-with-skips result from their general
    ''' forms.
    ''' </summary>
    Public Const Word_Headings_HeadlineOne As String = "Word_Headings_HeadlineOne"
    Public Const Word_Headings_RowInsert As String = "Word_Headings_RowInsert"
    Public Const Word_Headings_RowReplace As String = "Word_Headings_RowReplace"
    Public Const Word_Headings_SelectAll As String = "Word_Headings_SelectAll"
    Public Const Word_Headings_SelectNone As String = "Word_Headings_SelectNone"
    Public Const Word_Headings_Apply As String = "Word_Headings_Apply"
    Public Const Word_Headings_NothingSelected As String = "Word_Headings_NothingSelected"
    Public Const Word_Headings_NoneFound As String = "Word_Headings_NoneFound"
    Public Const Word_Headings_TooShort As String = "Word_Headings_TooShort"
    Public Const Word_Headings_Done As String = "Word_Headings_Done"
    Public Const Word_Headings_DoneWithSkips As String = "Word_Headings_DoneWithSkips"
    ''' <summary>
    ''' These ContextSearch keys are declared after the Headings keys. Five colors name the
    ''' highlight choices.
    ''' </summary>
    Public Const Word_ContextSearch_ColorYellow As String = "Word_ContextSearch_ColorYellow"
    Public Const Word_ContextSearch_ColorGreen As String = "Word_ContextSearch_ColorGreen"
    Public Const Word_ContextSearch_ColorTurquoise As String = "Word_ContextSearch_ColorTurquoise"
    Public Const Word_ContextSearch_ColorPink As String = "Word_ContextSearch_ColorPink"
    Public Const Word_ContextSearch_ColorGrey As String = "Word_ContextSearch_ColorGrey"
    Public Const Word_ContextSearch_CommentPlain As String = "Word_ContextSearch_CommentPlain"
    Public Const Word_ContextSearch_LocatingProgress As String = "Word_ContextSearch_LocatingProgress"
    Public Const Word_ContextSearch_Aborted As String = "Word_ContextSearch_Aborted"
    Public Const Word_ContextSearch_NotFoundIntro As String = "Word_ContextSearch_NotFoundIntro"
    Public Const Word_ContextSearch_NotFoundRemark As String = "Word_ContextSearch_NotFoundRemark"
    Public Const Word_ContextSearch_CommentNotLocated As String = "Word_ContextSearch_CommentNotLocated"
    Public Const Word_ContextSearch_HitsHighlighted As String = "Word_ContextSearch_HitsHighlighted"
    Public Const Word_ContextSearch_LlmNoHits As String = "Word_ContextSearch_LlmNoHits"
    Public Const Word_ContextSearch_LlmFoundSection As String = "Word_ContextSearch_LlmFoundSection"
    Public Const Word_ContextSearch_LlmCouldNotLocate As String = "Word_ContextSearch_LlmCouldNotLocate"
    Public Const Word_ContextSearch_LlmNoFurtherHits As String = "Word_ContextSearch_LlmNoFurtherHits"
    Public Const Word_ContextSearch_InvalidChunkParams As String = "Word_ContextSearch_InvalidChunkParams"
    Public Const Word_ContextSearch_NoHitsFor As String = "Word_ContextSearch_NoHitsFor"
    Public Const Word_ContextSearch_NoFurtherHitsFor As String = "Word_ContextSearch_NoFurtherHitsFor"
    Public Const Word_ContextSearch_CommentScore As String = "Word_ContextSearch_CommentScore"
    Public Const Word_ContextSearch_ErrorEmbed As String = "Word_ContextSearch_ErrorEmbed"
    Public Const Word_ContextSearch_ErrorBoW As String = "Word_ContextSearch_ErrorBoW"

    ' Diff review overlay
    Public Const DiffReview_Title As String = "DiffReview_Title"
    ''' <summary>
    ''' DiffReview_ keys name the review view: per-hunk accept and reject, all-at-once actions, two
    ''' output modes and stats.
    ''' </summary>
    Public Const DiffReview_Subline As String = "DiffReview_Subline"
    Public Const DiffReview_Counter As String = "DiffReview_Counter"
    Public Const DiffReview_HunkAccept As String = "DiffReview_HunkAccept"
    Public Const DiffReview_HunkReject As String = "DiffReview_HunkReject"
    Public Const DiffReview_AcceptAll As String = "DiffReview_AcceptAll"
    Public Const DiffReview_RejectAll As String = "DiffReview_RejectAll"
    Public Const DiffReview_Apply As String = "DiffReview_Apply"
    Public Const DiffReview_Discard As String = "DiffReview_Discard"
    Public Const DiffReview_ShowMarkup As String = "DiffReview_ShowMarkup"
    Public Const DiffReview_OutputFinal As String = "DiffReview_OutputFinal"
    Public Const DiffReview_OutputTracked As String = "DiffReview_OutputTracked"
    Public Const DiffReview_Stats As String = "DiffReview_Stats"
    Public Const DiffReview_StatsTarget As String = "DiffReview_StatsTarget"
    Public Const DiffReview_KeyboardHint As String = "DiffReview_KeyboardHint"
    Public Const DiffReview_NoChanges As String = "DiffReview_NoChanges"

    ' word find clause

    ' SECTION: Find Clause
    Public Const Word_FindClause_NoPathsConfigured As String = "Word_FindClause_NoPathsConfigured"
    ''' <summary>
    ''' FindClause keys cover library paths and files, search parameters, the result pane header and
    ''' footer, and errors.
    ''' </summary>
    Public Const Word_FindClause_NoActiveDocument As String = "Word_FindClause_NoActiveDocument"
    Public Const Word_FindClause_NoLibrariesFound As String = "Word_FindClause_NoLibrariesFound"
    Public Const Word_FindClause_ParamLibrary As String = "Word_FindClause_ParamLibrary"
    Public Const Word_FindClause_ParamSearchFor As String = "Word_FindClause_ParamSearchFor"
    Public Const Word_FindClause_ParamUseSelected As String = "Word_FindClause_ParamUseSelected"
    Public Const Word_FindClause_EditLibraryFileButton As String = "Word_FindClause_EditLibraryFileButton"
    Public Const Word_FindClause_NoLibraryFilesFound As String = "Word_FindClause_NoLibraryFilesFound"
    Public Const Word_FindClause_SelectLibraryFilePrompt As String = "Word_FindClause_SelectLibraryFilePrompt"
    Public Const Word_FindClause_LibraryFilesTitle As String = "Word_FindClause_LibraryFilesTitle"
    Public Const Word_FindClause_LibraryFileEditorTitle As String = "Word_FindClause_LibraryFileEditorTitle"
    Public Const Word_FindClause_LibraryChangesNextTime As String = "Word_FindClause_LibraryChangesNextTime"
    Public Const Word_FindClause_ErrorOpeningLibraryFile As String = "Word_FindClause_ErrorOpeningLibraryFile"
    Public Const Word_FindClause_ParamsPrompt As String = "Word_FindClause_ParamsPrompt"
    Public Const Word_FindClause_DialogTitle As String = "Word_FindClause_DialogTitle"
    Public Const Word_FindClause_NoSearchTerm As String = "Word_FindClause_NoSearchTerm"
    Public Const Word_FindClause_LibraryNotResolved As String = "Word_FindClause_LibraryNotResolved"
    Public Const Word_FindClause_NoAIResponse As String = "Word_FindClause_NoAIResponse"
    Public Const Word_FindClause_PaneHeader As String = "Word_FindClause_PaneHeader"
    Public Const Word_FindClause_PaneFooter As String = "Word_FindClause_PaneFooter"
    Public Const Word_FindClause_ErrorFindClause As String = "Word_FindClause_ErrorFindClause"
    Public Const Word_FindClause_ErrorEnumerate As String = "Word_FindClause_ErrorEnumerate"
    Public Const Word_FindClause_ErrorParseFile As String = "Word_FindClause_ErrorParseFile"

    ' SECTION: Fixed TextParts
    Public Const Word_FindClause_AddNoSelection As String = "Word_FindClause_AddNoSelection"
    ''' <summary>
    ''' Add-clause keys cover segment choice, an optional clean step with review, and file or
    ''' segment errors.
    ''' </summary>
    Public Const Word_FindClause_AddClauseDialogTitle As String = "Word_FindClause_AddClauseDialogTitle"
    Public Const Word_FindClause_NoSegmentsFound As String = "Word_FindClause_NoSegmentsFound"
    Public Const Word_FindClause_ErrorListingLibraryFiles As String = "Word_FindClause_ErrorListingLibraryFiles"
    Public Const Word_FindClause_NoSegmentsAvailable As String = "Word_FindClause_NoSegmentsAvailable"
    Public Const Word_FindClause_ParamSegment As String = "Word_FindClause_ParamSegment"
    Public Const Word_FindClause_ParamClean As String = "Word_FindClause_ParamClean"
    Public Const Word_FindClause_SelectSegmentPrompt As String = "Word_FindClause_SelectSegmentPrompt"
    Public Const Word_FindClause_InvalidSegment As String = "Word_FindClause_InvalidSegment"
    Public Const Word_FindClause_NoCleanedText As String = "Word_FindClause_NoCleanedText"
    Public Const Word_FindClause_CleanReviewIntro As String = "Word_FindClause_CleanReviewIntro"
    Public Const Word_FindClause_CleanReviewRemark As String = "Word_FindClause_CleanReviewRemark"
    Public Const Word_FindClause_OperationCancelledNoText As String = "Word_FindClause_OperationCancelledNoText"
    Public Const Word_FindClause_CleanFailed As String = "Word_FindClause_CleanFailed"
    Public Const Word_FindClause_NoClauseText As String = "Word_FindClause_NoClauseText"
    Public Const Word_FindClause_FileNoLongerExists As String = "Word_FindClause_FileNoLongerExists"
    Public Const Word_FindClause_SegmentNotFound As String = "Word_FindClause_SegmentNotFound"
    Public Const Word_FindClause_JsonBuildFailed As String = "Word_FindClause_JsonBuildFailed"
    Public Const Word_FindClause_ClauseAdded As String = "Word_FindClause_ClauseAdded"
    Public Const Word_FindClause_EditFileButton As String = "Word_FindClause_EditFileButton"
    Public Const Word_FindClause_EditFileEditorTitle As String = "Word_FindClause_EditFileEditorTitle"

    ' SECTION: Add To Library — lock handling & duplicate-record prompts
    Public Const Word_FindClause_LockRetry As String = "Word_FindClause_LockRetry"
    ''' <summary>
    ''' Lock handling has retry and aborted keys. The duplicate-record prompt uses DuplicateRecord
    ''' and AddDuplicate.
    ''' </summary>
    Public Const Word_FindClause_Retry As String = "Word_FindClause_Retry"
    Public Const Word_FindClause_LockAborted As String = "Word_FindClause_LockAborted"
    Public Const Word_FindClause_ErrorUpdatingSegment As String = "Word_FindClause_ErrorUpdatingSegment"
    Public Const Word_FindClause_ErrorAddClause As String = "Word_FindClause_ErrorAddClause"
    Public Const Word_FindClause_DuplicateRecord As String = "Word_FindClause_DuplicateRecord"
    Public Const Word_FindClause_AddDuplicate As String = "Word_FindClause_AddDuplicate"

    ' find hidden
    Public Const Word_FindHidden_ScopePrompt As String = "Word_FindHidden_ScopePrompt"
    ''' <summary>
    ''' FindHidden keys open with a scope question and an OCR yes-or-no question.
    ''' </summary>
    Public Const Word_FindHidden_CheckAllText As String = "Word_FindHidden_CheckAllText"
    Public Const Word_FindHidden_CheckFile As String = "Word_FindHidden_CheckFile"
    Public Const Word_FindHidden_OcrPrompt As String = "Word_FindHidden_OcrPrompt"
    Public Const Word_FindHidden_OcrNo As String = "Word_FindHidden_OcrNo"
    Public Const Word_FindHidden_OcrYes As String = "Word_FindHidden_OcrYes"
    Public Const Word_FindHidden_AbortedByYou As String = "Word_FindHidden_AbortedByYou"
    Public Const Word_FindHidden_LlmCheckDocument As String = "Word_FindHidden_LlmCheckDocument"
    Public Const Word_FindHidden_LlmCheckSelection As String = "Word_FindHidden_LlmCheckSelection"
    Public Const Word_FindHidden_ScopeFootnote As String = "Word_FindHidden_ScopeFootnote"
    Public Const Word_FindHidden_ScopeEndnote As String = "Word_FindHidden_ScopeEndnote"
    Public Const Word_FindHidden_SuspiciousScopeText As String = "Word_FindHidden_SuspiciousScopeText"
    Public Const Word_FindHidden_AnalysisCompleteNotes As String = "Word_FindHidden_AnalysisCompleteNotes"
    Public Const Word_FindHidden_NoMaliciousText As String = "Word_FindHidden_NoMaliciousText"
    Public Const Word_FindHidden_AnalysisComplete As String = "Word_FindHidden_AnalysisComplete"
    Public Const Word_FindHidden_ErrorGeneral As String = "Word_FindHidden_ErrorGeneral"
    Public Const Word_FindHidden_ProgTitle As String = "Word_FindHidden_ProgTitle"
    Public Const Word_FindHidden_ProgPreparing As String = "Word_FindHidden_ProgPreparing"
    ''' <summary>
    ''' Each Prog key names one scan stage. ScanHiddenCount is a separate variant of ScanHidden.
    ''' </summary>
    Public Const Word_FindHidden_ProgScanHidden As String = "Word_FindHidden_ProgScanHidden"
    Public Const Word_FindHidden_ProgScanHiddenCount As String = "Word_FindHidden_ProgScanHiddenCount"
    Public Const Word_FindHidden_ProgSmallFont As String = "Word_FindHidden_ProgSmallFont"
    Public Const Word_FindHidden_ProgParaShading As String = "Word_FindHidden_ProgParaShading"
    Public Const Word_FindHidden_ProgWhiteOnWhite As String = "Word_FindHidden_ProgWhiteOnWhite"
    Public Const Word_FindHidden_ProgHighlight As String = "Word_FindHidden_ProgHighlight"
    Public Const Word_FindHidden_ProgScaling As String = "Word_FindHidden_ProgScaling"
    Public Const Word_FindHidden_ProgSpacing As String = "Word_FindHidden_ProgSpacing"
    Public Const Word_FindHidden_ProgCellShading As String = "Word_FindHidden_ProgCellShading"
    Public Const Word_FindHidden_ProgCellWhite As String = "Word_FindHidden_ProgCellWhite"
    Public Const Word_FindHidden_ProgZeroWidth As String = "Word_FindHidden_ProgZeroWidth"
    Public Const Word_FindHidden_ProgFieldCodes As String = "Word_FindHidden_ProgFieldCodes"
    Public Const Word_FindHidden_ProgCompleted As String = "Word_FindHidden_ProgCompleted"

    'enumeration messages
    Public Const Word_FindHidden_ReasonHiddenText As String = "Word_FindHidden_ReasonHiddenText"
    ''' <summary>
    ''' Each Reason key names the cause reported for a finding and lines up with a Prog stage:
    ''' HiddenText with ScanHidden, ShadingColor with ParaShading, FieldCode with FieldCodes.
    ''' </summary>
    Public Const Word_FindHidden_ReasonSmallFont As String = "Word_FindHidden_ReasonSmallFont"
    Public Const Word_FindHidden_ReasonShadingColor As String = "Word_FindHidden_ReasonShadingColor"
    Public Const Word_FindHidden_ReasonWhiteOnWhite As String = "Word_FindHidden_ReasonWhiteOnWhite"
    Public Const Word_FindHidden_ReasonHighlightColor As String = "Word_FindHidden_ReasonHighlightColor"

    Public Const Word_FindHidden_ReasonScaling As String = "Word_FindHidden_ReasonScaling"
    Public Const Word_FindHidden_ReasonSpacing As String = "Word_FindHidden_ReasonSpacing"
    Public Const Word_FindHidden_ReasonCellShading As String = "Word_FindHidden_ReasonCellShading"
    Public Const Word_FindHidden_ReasonCellWhite As String = "Word_FindHidden_ReasonCellWhite"
    Public Const Word_FindHidden_ReasonZeroWidth As String = "Word_FindHidden_ReasonZeroWidth"
    Public Const Word_FindHidden_ReasonFieldCode As String = "Word_FindHidden_ReasonFieldCode"

    'helpers Redactions
    Public Const Word_Redactions_LocalSuffix As String = "Word_Redactions_LocalSuffix"

    ' Redactions.PrepareRedactions keys
    Public Const Word_Redactions_ParamPreparedSet As String = "Word_Redactions_ParamPreparedSet"
    ''' <summary>
    ''' Param keys for preparing redactions, one per setting, from prepared set to output DPI.
    ''' </summary>
    Public Const Word_Redactions_ParamInstructions As String = "Word_Redactions_ParamInstructions"
    Public Const Word_Redactions_ParamManualOverride As String = "Word_Redactions_ParamManualOverride"
    Public Const Word_Redactions_ParamTransparentBoxes As String = "Word_Redactions_ParamTransparentBoxes"
    Public Const Word_Redactions_ParamReasonCodes As String = "Word_Redactions_ParamReasonCodes"
    Public Const Word_Redactions_ParamRemoveMetadata As String = "Word_Redactions_ParamRemoveMetadata"
    Public Const Word_Redactions_ParamMultipleFiles As String = "Word_Redactions_ParamMultipleFiles"
    Public Const Word_Redactions_ParamOutputSubdir As String = "Word_Redactions_ParamOutputSubdir"
    Public Const Word_Redactions_ParamOutputExtension As String = "Word_Redactions_ParamOutputExtension"
    Public Const Word_Redactions_ParamOutputDpi As String = "Word_Redactions_ParamOutputDpi"
    Public Const Word_Redactions_SetParamsPrompt As String = "Word_Redactions_SetParamsPrompt"
    Public Const Word_Redactions_PrepareTitle As String = "Word_Redactions_PrepareTitle"
    Public Const Word_Redactions_NoInstruction As String = "Word_Redactions_NoInstruction"
    Public Const Word_Redactions_DropPdfLabel As String = "Word_Redactions_DropPdfLabel"
    ''' <summary>
    ''' File and folder checks for redaction separate a missing file, a non-PDF, a selection
    ''' failure, no folder, and a folder without PDFs.
    ''' </summary>
    Public Const Word_Redactions_FileNotExist As String = "Word_Redactions_FileNotExist"
    Public Const Word_Redactions_FileNotPdf As String = "Word_Redactions_FileNotPdf"
    Public Const Word_Redactions_FileSelectionFailed As String = "Word_Redactions_FileSelectionFailed"
    Public Const Word_Redactions_SelectFolderRedact As String = "Word_Redactions_SelectFolderRedact"
    Public Const Word_Redactions_SelectFolderFinalize As String = "Word_Redactions_SelectFolderFinalize"
    Public Const Word_Redactions_NoFolderSelected As String = "Word_Redactions_NoFolderSelected"
    Public Const Word_Redactions_FolderSelectionFailed As String = "Word_Redactions_FolderSelectionFailed"
    Public Const Word_Redactions_EnumeratePdfsFailed As String = "Word_Redactions_EnumeratePdfsFailed"
    Public Const Word_Redactions_FolderNoPdfs As String = "Word_Redactions_FolderNoPdfs"
    Public Const Word_Redactions_ProgressPreparing As String = "Word_Redactions_ProgressPreparing"
    Public Const Word_Redactions_ProgressProcessing As String = "Word_Redactions_ProgressProcessing"
    Public Const Word_Redactions_AbortedByUser As String = "Word_Redactions_AbortedByUser"
    Public Const Word_Redactions_PrepareCompletedMulti As String = "Word_Redactions_PrepareCompletedMulti"
    Public Const Word_Redactions_ProcessedCount As String = "Word_Redactions_ProcessedCount"
    Public Const Word_Redactions_OutputSubfolder As String = "Word_Redactions_OutputSubfolder"
    Public Const Word_Redactions_OutputFolder As String = "Word_Redactions_OutputFolder"
    Public Const Word_Redactions_ErrorsInClipboard As String = "Word_Redactions_ErrorsInClipboard"
    Public Const Word_Redactions_PrepareFailed As String = "Word_Redactions_PrepareFailed"

    ''' <summary>
    ''' Finalize keys mirror the prepare flow with their own prompt, title, progress and result
    ''' texts.
    ''' </summary>
    Public Const Word_Redactions_SetFinalizeParamsPrompt As String = "Word_Redactions_SetFinalizeParamsPrompt"
    Public Const Word_Redactions_FinalizeTitle As String = "Word_Redactions_FinalizeTitle"
    Public Const Word_Redactions_CannotCreateOutputFolder As String = "Word_Redactions_CannotCreateOutputFolder"
    Public Const Word_Redactions_FinalizeProgressTitle As String = "Word_Redactions_FinalizeProgressTitle"
    Public Const Word_Redactions_ProgressFinalizing As String = "Word_Redactions_ProgressFinalizing"
    Public Const Word_Redactions_FinalizationCompleted As String = "Word_Redactions_FinalizationCompleted"
    Public Const Word_Redactions_SplashFinalizing As String = "Word_Redactions_SplashFinalizing"
    Public Const Word_Redactions_FinalizedCreated As String = "Word_Redactions_FinalizedCreated"
    Public Const Word_Redactions_FinalizationFailed As String = "Word_Redactions_FinalizationFailed"
    Public Const Word_Redactions_FinalizeOperationFailed As String = "Word_Redactions_FinalizeOperationFailed"


    ' Redactions.ExtractTextWithCoordinates ranges (shared key LK.Excel_Processing_NoWorksheetContent)
    Public Const Word_Redactions_ExtractTextFailed As String = "Word_Redactions_ExtractTextFailed"
    ''' <summary>
    ''' Text-extraction keys separate a failed extraction from a document with no extractable text.
    ''' </summary>
    Public Const Word_Redactions_NoExtractableText As String = "Word_Redactions_NoExtractableText"

    ' Redactions.GetCoordinatesForTextRanges ranges (shared keys LK.Excel_Processing_NoWorksheetContent, LK.Cmd_NoneFound)
    Public Const Word_Redactions_EmptyAIResponse As String = "Word_Redactions_EmptyAIResponse"
    ''' <summary>
    ''' Keys for matching text to coordinates separate an empty AI response, a JSON parse failure,
    ''' nothing to redact, no matching text and no valid ranges.
    ''' </summary>
    Public Const Word_Redactions_JsonParseFailed As String = "Word_Redactions_JsonParseFailed"
    Public Const Word_Redactions_NothingToRedact As String = "Word_Redactions_NothingToRedact"
    Public Const Word_Redactions_NoMatchingText As String = "Word_Redactions_NoMatchingText"
    Public Const Word_Redactions_NoValidRanges As String = "Word_Redactions_NoValidRanges"

    ' Redactions.RedactTextContent ranges
    Public Const Word_Redactions_CreatePdfFailed As String = "Word_Redactions_CreatePdfFailed"
    ''' <summary>
    ''' The completion key comes in a form with a path and one without.
    ''' </summary>
    Public Const Word_Redactions_CompletedNoPath As String = "Word_Redactions_CompletedNoPath"
    Public Const Word_Redactions_CompletedWithPath As String = "Word_Redactions_CompletedWithPath"
    Public Const Word_Redactions_RunFailed As String = "Word_Redactions_RunFailed"


    'helpers Doc

    Public Const Word_Helpers_Doc_AddAllOpenDocs As String = "Word_Helpers_Doc_AddAllOpenDocs"
    ''' <summary>
    ''' Doc helper keys cover adding all open documents, choosing a document and retrieving no
    ''' content.
    ''' </summary>
    Public Const Word_Helpers_Doc_AddNoDocument As String = "Word_Helpers_Doc_AddNoDocument"
    Public Const Word_Helpers_Doc_ChooseDocument As String = "Word_Helpers_Doc_ChooseDocument"
    Public Const Word_Helpers_Doc_NoContentRetrieved As String = "Word_Helpers_Doc_NoContentRetrieved"

    Public Const Word_Helpers_Doc_EnterDate As String = "Word_Helpers_Doc_EnterDate"
    ''' <summary>
    ''' Serial encoder keys take a date and a number, each with its own invalid key, plus a range
    ''' check.
    ''' </summary>
    Public Const Word_Helpers_Doc_SerialEncoderTitle As String = "Word_Helpers_Doc_SerialEncoderTitle"
    Public Const Word_Helpers_Doc_InvalidDateFormat As String = "Word_Helpers_Doc_InvalidDateFormat"
    Public Const Word_Helpers_Doc_EnterNumber As String = "Word_Helpers_Doc_EnterNumber"
    Public Const Word_Helpers_Doc_InvalidNumber As String = "Word_Helpers_Doc_InvalidNumber"
    Public Const Word_Helpers_Doc_NumberOutOfRange As String = "Word_Helpers_Doc_NumberOutOfRange"
    Public Const Word_Helpers_Doc_EncodedKeyOutput As String = "Word_Helpers_Doc_EncodedKeyOutput"
    Public Const Word_Helpers_Doc_DecodedDate As String = "Word_Helpers_Doc_DecodedDate"
    Public Const Word_Helpers_Doc_DecodedNumber As String = "Word_Helpers_Doc_DecodedNumber"
    Public Const Word_Helpers_Doc_TokenInvalid As String = "Word_Helpers_Doc_TokenInvalid"

    Public Const Word_Helpers_Doc_EnterSerial As String = "Word_Helpers_Doc_EnterSerial"
    Public Const Word_Helpers_Doc_SerialDecoderTitle As String = "Word_Helpers_Doc_SerialDecoderTitle"
    Public Const Word_Helpers_Doc_NoSerialEntered As String = "Word_Helpers_Doc_NoSerialEntered"
    Public Const Word_Helpers_Doc_SerialToDecode As String = "Word_Helpers_Doc_SerialToDecode"

#End Region

#Region "Word Pane"

    'word pane

    Public Const Word_Pane_SelectTextToMerge As String = "Word_Pane_SelectTextToMerge"

    ''' <summary>
    ''' Merge keys separate a merge driven by the selection from one driven by a comment, with
    ''' checks for no comment and an empty comment.
    ''' </summary>
    Public Const Word_Pane_MergeInstructionSelection As String = "Word_Pane_MergeInstructionSelection"

    Public Const Word_Pane_IntelligentMergeTitle As String = "Word_Pane_IntelligentMergeTitle"
    Public Const Word_Pane_NoCommentAtCursor As String = "Word_Pane_NoCommentAtCursor"
    Public Const Word_Pane_CommentEmpty As String = "Word_Pane_CommentEmpty"
    Public Const Word_Pane_MergeInstructionComment As String = "Word_Pane_MergeInstructionComment"

    ''' <summary>
    ''' Five markup method options: Word, Diff, DiffWindow, Regex and None, under
    ''' ChooseMarkupMethod.
    ''' </summary>
    Public Const Word_Pane_MarkupWord As String = "Word_Pane_MarkupWord"
    Public Const Word_Pane_MarkupDiff As String = "Word_Pane_MarkupDiff"
    Public Const Word_Pane_MarkupDiffWindow As String = "Word_Pane_MarkupDiffWindow"
    Public Const Word_Pane_MarkupRegex As String = "Word_Pane_MarkupRegex"
    Public Const Word_Pane_MarkupNone As String = "Word_Pane_MarkupNone"
    Public Const Word_Pane_ChooseMarkupMethod As String = "Word_Pane_ChooseMarkupMethod"
    Public Const Word_Pane_BalloonMergeError As String = "Word_Pane_BalloonMergeError"
    Public Const Word_Pane_NerModelLoadError As String = "Word_Pane_NerModelLoadError"

#End Region

#Region "Word texttospeech"
    ''' <summary>
    ''' TTS parameter keys name the audience, context, target length and extra instructions.
    ''' </summary>
    Public Const Word_Tts_ParamTargetAudience As String = "Word_Tts_ParamTargetAudience"
    Public Const Word_Tts_ParamContext As String = "Word_Tts_ParamContext"
    Public Const Word_Tts_ParamTargetLength As String = "Word_Tts_ParamTargetLength"
    Public Const Word_Tts_ParamExtraInstructions As String = "Word_Tts_ParamExtraInstructions"
    Public Const Word_Tts_ErrorTitle As String = "Word_Tts_ErrorTitle"
    Public Const Word_Tts_ErrNoAudioContent As String = "Word_Tts_ErrNoAudioContent"
    Public Const Word_Tts_TextPrefixSemicolon As String = "Word_Tts_TextPrefixSemicolon"
    Public Const Word_Tts_InClipboard As String = "Word_Tts_InClipboard"
    Public Const Word_Tts_ErrGenerate As String = "Word_Tts_ErrGenerate"
    Public Const Word_Tts_MultiSpeakerAborted As String = "Word_Tts_MultiSpeakerAborted"

    ''' <summary>
    ''' Playback keys cover ready, no file, playing, file not found and error, plus a key for
    ''' showing a file path.
    ''' </summary>
    Public Const Word_Tts_MultiSpeakerReady As String = "Word_Tts_MultiSpeakerReady"
    Public Const Word_Tts_NoFileRemains As String = "Word_Tts_NoFileRemains"
    Public Const Word_Tts_PlayingSplash As String = "Word_Tts_PlayingSplash"
    Public Const Word_Tts_FileNotFound As String = "Word_Tts_FileNotFound"
    Public Const Word_Tts_ErrPlaying As String = "Word_Tts_ErrPlaying"
    Public Const Word_Tts_AudioReady As String = "Word_Tts_AudioReady"
    Public Const Word_Tts_FilePathParen As String = "Word_Tts_FilePathParen"
    Public Const Word_Tts_ParamTitleNumbers As String = "Word_Tts_ParamTitleNumbers"
    Public Const Word_Tts_ParamCleanText As String = "Word_Tts_ParamCleanText"
    Public Const Word_Tts_VoiceSelectIntro As String = "Word_Tts_VoiceSelectIntro"
    Public Const Word_Tts_VoiceSelectTitle As String = "Word_Tts_VoiceSelectTitle"

    ''' <summary>
    ''' Podcast settings keys label host and guest voices, language and output. ShowAdvanced and
    ''' HideAdvanced are separate keys for the two toggle states.
    ''' </summary>
    Public Const Word_Podcast_SettingsTitle As String = "Word_Podcast_SettingsTitle"
    Public Const Word_Podcast_SettingsIntro As String = "Word_Podcast_SettingsIntro"
    Public Const Word_Podcast_LabelHostVoice As String = "Word_Podcast_LabelHostVoice"
    Public Const Word_Podcast_LabelLanguage As String = "Word_Podcast_LabelLanguage"
    Public Const Word_Podcast_VoiceHint As String = "Word_Podcast_VoiceHint"
    Public Const Word_Podcast_LabelGuestVoice As String = "Word_Podcast_LabelGuestVoice"
    Public Const Word_Podcast_LabelOutput As String = "Word_Podcast_LabelOutput"
    Public Const Word_Podcast_Browse As String = "Word_Podcast_Browse"
    Public Const Word_Podcast_ShowScript As String = "Word_Podcast_ShowScript"
    Public Const Word_Podcast_ShowAdvanced As String = "Word_Podcast_ShowAdvanced"
    Public Const Word_Podcast_HideAdvanced As String = "Word_Podcast_HideAdvanced"
    Public Const Word_Podcast_SaveDialogTitle As String = "Word_Podcast_SaveDialogTitle"
    Public Const Word_Podcast_AudioFilter As String = "Word_Podcast_AudioFilter"
    ''' <summary>
    ''' Voice-availability keys are followed by per-segment progress and failure keys.
    ''' </summary>
    Public Const Word_Tts_NoBackendVoices As String = "Word_Tts_NoBackendVoices"
    Public Const Word_Tts_OneVoiceOnly As String = "Word_Tts_OneVoiceOnly"
    Public Const Word_Tts_ProgressSegment As String = "Word_Tts_ProgressSegment"
    Public Const Word_Tts_ErrSegmentFailed As String = "Word_Tts_ErrSegmentFailed"
    Public Const Word_Tts_ErrSegmentEmpty As String = "Word_Tts_ErrSegmentEmpty"
    Public Const Word_Tts_ErrPodcastGenerate As String = "Word_Tts_ErrPodcastGenerate"
    Public Const Word_Tts_Mp3EncoderMissing As String = "Word_Tts_Mp3EncoderMissing"
    Public Const Word_Tts_NoConversationFound As String = "Word_Tts_NoConversationFound"
    ''' <summary>
    ''' Paragraph keys cover progress, no valid paragraphs, merging, and errors.
    ''' </summary>
    Public Const Word_Tts_NoTextSelected As String = "Word_Tts_NoTextSelected"
    Public Const Word_Tts_ProgressTitle As String = "Word_Tts_ProgressTitle"
    Public Const Word_Tts_ProgressStarting As String = "Word_Tts_ProgressStarting"
    Public Const Word_Tts_AbortedByUser As String = "Word_Tts_AbortedByUser"
    Public Const Word_Tts_ProgressParagraph As String = "Word_Tts_ProgressParagraph"
    Public Const Word_Tts_NoValidParagraphs As String = "Word_Tts_NoValidParagraphs"
    Public Const Word_Tts_ProgressMerging As String = "Word_Tts_ProgressMerging"
    Public Const Word_Tts_ErrFromParagraphs As String = "Word_Tts_ErrFromParagraphs"
    ''' <summary>
    ''' Voice selection and scope keys offer the whole document or a file when nothing is selected.
    ''' </summary>
    Public Const Word_Tts_SelectVoiceTitle As String = "Word_Tts_SelectVoiceTitle"
    Public Const Word_Tts_NoSelectionPrompt As String = "Word_Tts_NoSelectionPrompt"
    Public Const Word_Tts_ScopeWholeDocument As String = "Word_Tts_ScopeWholeDocument"
    Public Const Word_Tts_ScopeFromFile As String = "Word_Tts_ScopeFromFile"
    Public Const Word_Tts_EmptyDocument As String = "Word_Tts_EmptyDocument"
    Public Const Word_Tts_ContinueAfterImport As String = "Word_Tts_ContinueAfterImport"
    Public Const Word_Tts_JsonOutputPrompt As String = "Word_Tts_JsonOutputPrompt"
    Public Const Word_Tts_AudiobookTitle As String = "Word_Tts_AudiobookTitle"
    ''' <summary>
    ''' Slide keys cover progress, done, none found and an error.
    ''' </summary>
    Public Const Word_Tts_ProgressSlide As String = "Word_Tts_ProgressSlide"
    Public Const Word_Tts_SlidesDone As String = "Word_Tts_SlidesDone"
    Public Const Word_Tts_NoSlidesFound As String = "Word_Tts_NoSlidesFound"
    Public Const Word_Tts_ErrSlides As String = "Word_Tts_ErrSlides"
    ''' <summary>
    ''' Sample text has a default key and a label key. Saving then has plain, replacing and
    ''' could-not-open forms.
    ''' </summary>
    Public Const Word_Tts_SampleTextDefault As String = "Word_Tts_SampleTextDefault"
    Public Const Word_Tts_SampleTextLabel As String = "Word_Tts_SampleTextLabel"
    Public Const Word_Tts_SavedTo As String = "Word_Tts_SavedTo"
    Public Const Word_Tts_SavedToReplacing As String = "Word_Tts_SavedToReplacing"
    Public Const Word_Tts_SavedCouldNotOpen As String = "Word_Tts_SavedCouldNotOpen"
    Public Const Word_Tts_ErrPlayVoice As String = "Word_Tts_ErrPlayVoice"
    Public Const Word_Tts_CompleteSelection As String = "Word_Tts_CompleteSelection"

#End Region

#Region "Word processing"

    ''' <summary>
    ''' Word_Processing_ keys open with a table prompt built from several note keys and a
    ''' yes-each-cell choice.
    ''' </summary>
    Public Const Word_Processing_NoActionSpecified As String = "Word_Processing_NoActionSpecified"
    Public Const Word_Processing_TablesPrompt As String = "Word_Processing_TablesPrompt"
    Public Const Word_Processing_TablesIterateNote As String = "Word_Processing_TablesIterateNote"
    Public Const Word_Processing_TablesMarkupNote As String = "Word_Processing_TablesMarkupNote"
    Public Const Word_Processing_TablesAbortNote As String = "Word_Processing_TablesAbortNote"
    Public Const Word_Processing_TablesYesEachCell As String = "Word_Processing_TablesYesEachCell"
    Public Const Word_Processing_TablesTitle As String = "Word_Processing_TablesTitle"
    Public Const Word_Processing_SplashTables As String = "Word_Processing_SplashTables"
    ''' <summary>
    ''' Iter keys name the compare and diff choices for repeated processing.
    ''' </summary>
    Public Const Word_Processing_IterWordCompare As String = "Word_Processing_IterWordCompare"
    Public Const Word_Processing_IterYesDiff As String = "Word_Processing_IterYesDiff"
    Public Const Word_Processing_IterNoMarkups As String = "Word_Processing_IterNoMarkups"
    Public Const Word_Processing_IterDiffCompare As String = "Word_Processing_IterDiffCompare"
    Public Const Word_Processing_IterYesDiffCap As String = "Word_Processing_IterYesDiffCap"
    Public Const Word_Processing_IterDiffWCompare As String = "Word_Processing_IterDiffWCompare"

    ''' <summary>
    ''' Word's DiffCap keys cover the same choices as the Cmd_DiffCap keys, as separate constants.
    ''' </summary>
    Public Const Word_Processing_MaxTokenWarning As String = "Word_Processing_MaxTokenWarning"
    Public Const Word_Processing_DiffCapExceeded As String = "Word_Processing_DiffCapExceeded"
    Public Const Word_Processing_DiffCapHtmlNote As String = "Word_Processing_DiffCapHtmlNote"
    Public Const Word_Processing_DiffCapUseWindow As String = "Word_Processing_DiffCapUseWindow"
    Public Const Word_Processing_DiffCapUseDiff As String = "Word_Processing_DiffCapUseDiff"
    Public Const Word_Processing_LLMResultEditable As String = "Word_Processing_LLMResultEditable"

    ''' <summary>
    ''' Output choice keys name the clipboard, the pane and the podcast options.
    ''' </summary>
    Public Const Word_Processing_ClipboardChoice As String = "Word_Processing_ClipboardChoice"
    Public Const Word_Processing_PaneChoice As String = "Word_Processing_PaneChoice"
    Public Const Word_Processing_PodcastScript As String = "Word_Processing_PodcastScript"
    Public Const Word_Processing_PodcastAudioNext As String = "Word_Processing_PodcastAudioNext"
    Public Const Word_Processing_PodcastNoEngine As String = "Word_Processing_PodcastNoEngine"

    ''' <summary>
    ''' Slide deck keys separate an amended deck, an amended deck with a problem, and a conversion
    ''' problem.
    ''' </summary>
    Public Const Word_Processing_SlideDeckAmended As String = "Word_Processing_SlideDeckAmended"
    Public Const Word_Processing_SlideDeckAmendedProblem As String = "Word_Processing_SlideDeckAmendedProblem"
    Public Const Word_Processing_ConversionProblem As String = "Word_Processing_ConversionProblem"

    ''' <summary>
    ''' The new-document prompt has its own yes and no keys.
    ''' </summary>
    Public Const Word_Processing_InsertNewDocPrompt As String = "Word_Processing_InsertNewDocPrompt"
    Public Const Word_Processing_InsertNewDocYes As String = "Word_Processing_InsertNewDocYes"
    Public Const Word_Processing_InsertNewDocNo As String = "Word_Processing_InsertNewDocNo"

    Public Const Word_Processing_NoTextInserted As String = "Word_Processing_NoTextInserted"

    Public Const Word_Processing_MarkupHeader As String = "Word_Processing_MarkupHeader"
    Public Const Word_Processing_LLMNoContent As String = "Word_Processing_LLMNoContent"
    Public Const Word_Processing_ErrTrueProcess As String = "Word_Processing_ErrTrueProcess"

    ''' <summary>
    ''' Footnote keys cover cursor placement, no owner, no text, a token warning and an error.
    ''' </summary>
    Public Const Word_Processing_FootnotePlaceCursor As String = "Word_Processing_FootnotePlaceCursor"
    Public Const Word_Processing_FootnoteNoOwner As String = "Word_Processing_FootnoteNoOwner"
    Public Const Word_Processing_FootnoteNoText As String = "Word_Processing_FootnoteNoText"
    Public Const Word_Processing_FootnoteTokenWarning As String = "Word_Processing_FootnoteTokenWarning"
    Public Const Word_Processing_ErrFootnote As String = "Word_Processing_ErrFootnote"

    Public Const Word_Processing_ErrSearchReplace As String = "Word_Processing_ErrSearchReplace"
    Public Const Word_Processing_SelectMarkdownFirst As String = "Word_Processing_SelectMarkdownFirst"
    Public Const Word_Processing_ErrSelectionNull As String = "Word_Processing_ErrSelectionNull"

    ''' <summary>
    ''' Splash keys name the coding and comparison stages.
    ''' </summary>
    Public Const Word_Processing_SplashCodingCounting As String = "Word_Processing_SplashCodingCounting"
    Public Const Word_Processing_SplashCollecting As String = "Word_Processing_SplashCollecting"
    Public Const Word_Processing_SplashCoding As String = "Word_Processing_SplashCoding"
    Public Const Word_Processing_SplashWordCompare As String = "Word_Processing_SplashWordCompare"
    Public Const Word_Processing_ErrCompareDoc As String = "Word_Processing_ErrCompareDoc"
    Public Const Word_Processing_ErrCompareText As String = "Word_Processing_ErrCompareText"

#End Region

#Region "Word process comments"

    ''' <summary>
    ''' Comment keys cover adding bubbles, format errors and the applied result, with or without
    ''' errors.
    ''' </summary>
    Public Const Word_Comments_NoBubbles As String = "Word_Comments_NoBubbles"

    Public Const Word_Comments_SplashAdding As String = "Word_Comments_SplashAdding"

    Public Const Word_Comments_ErrNotAssigned As String = "Word_Comments_ErrNotAssigned"
    Public Const Word_Comments_ErrWrongFormat As String = "Word_Comments_ErrWrongFormat"
    Public Const Word_Comments_BubbleCutNote As String = "Word_Comments_BubbleCutNote"
    Public Const Word_Comments_BubblesAppliedWithErrors As String = "Word_Comments_BubblesAppliedWithErrors"
    Public Const Word_Comments_ErrorListFooter As String = "Word_Comments_ErrorListFooter"
    Public Const Word_Comments_BubblesApplied As String = "Word_Comments_BubblesApplied"

    ''' <summary>
    ''' Reply keys cover no replies, no document, each entry, and the added result, with or without
    ''' issues.
    ''' </summary>
    Public Const Word_Comments_NoReplies As String = "Word_Comments_NoReplies"
    Public Const Word_Comments_NoActiveWordDoc As String = "Word_Comments_NoActiveWordDoc"
    Public Const Word_Comments_ReplyEntry As String = "Word_Comments_ReplyEntry"
    Public Const Word_Comments_RepliesNotAdded As String = "Word_Comments_RepliesNotAdded"
    Public Const Word_Comments_ItemsWrongFormat As String = "Word_Comments_ItemsWrongFormat"
    Public Const Word_Comments_RepliesAdded As String = "Word_Comments_RepliesAdded"
    Public Const Word_Comments_RepliesAddedIssues As String = "Word_Comments_RepliesAddedIssues"
    Public Const Word_Comments_ReplyErrorFooter As String = "Word_Comments_ReplyErrorFooter"

    ''' <summary>
    ''' Filter keys name an author field and a from and to date, plus dialog and no-match cases.
    ''' </summary>
    Public Const Word_Comments_NoWordApp As String = "Word_Comments_NoWordApp"
    Public Const Word_Comments_CollectFailed As String = "Word_Comments_CollectFailed"
    Public Const Word_Comments_DateOption As String = "Word_Comments_DateOption"
    Public Const Word_Comments_FieldAuthor As String = "Word_Comments_FieldAuthor"
    Public Const Word_Comments_FieldFromDate As String = "Word_Comments_FieldFromDate"
    Public Const Word_Comments_FieldToDate As String = "Word_Comments_FieldToDate"
    Public Const Word_Comments_FilterInstructions As String = "Word_Comments_FilterInstructions"
    Public Const Word_Comments_FilterTitle As String = "Word_Comments_FilterTitle"
    Public Const Word_Comments_FilterDialogFailed As String = "Word_Comments_FilterDialogFailed"
    Public Const Word_Comments_NoFilterSelection As String = "Word_Comments_NoFilterSelection"
    Public Const Word_Comments_NoMatches As String = "Word_Comments_NoMatches"

    ''' <summary>
    ''' Reply and bubble error keys cover no document, no range, no owning comment and no text.
    ''' </summary>
    Public Const Word_Comments_ErrReplyNoDoc As String = "Word_Comments_ErrReplyNoDoc"
    Public Const Word_Comments_ReplySeparator As String = "Word_Comments_ReplySeparator"
    Public Const Word_Comments_ErrAddReply As String = "Word_Comments_ErrAddReply"
    Public Const Word_Comments_NoCommentRange As String = "Word_Comments_NoCommentRange"
    Public Const Word_Comments_NoOwningComment As String = "Word_Comments_NoOwningComment"
    Public Const Word_Comments_NoTextInComment As String = "Word_Comments_NoTextInComment"
    Public Const Word_Comments_TokenWarning As String = "Word_Comments_TokenWarning"
    Public Const Word_Comments_WordEditingComment As String = "Word_Comments_WordEditingComment"
    Public Const Word_Comments_ErrProcessBubble As String = "Word_Comments_ErrProcessBubble"

#End Region

#Region "Word slides"

    ''' <summary>
    ''' Slides file errors separate not found, corrupt, invalid, I/O and OpenXML cases.
    ''' </summary>
    Public Const Word_Slides_FileNotFound As String = "Word_Slides_FileNotFound"
    Public Const Word_Slides_FileCorrupt As String = "Word_Slides_FileCorrupt"
    Public Const Word_Slides_InvalidPresentation As String = "Word_Slides_InvalidPresentation"
    Public Const Word_Slides_ErrorOpeningIO As String = "Word_Slides_ErrorOpeningIO"
    Public Const Word_Slides_ErrorProcessingOpenXml As String = "Word_Slides_ErrorProcessingOpenXml"

    Public Const Word_Slides_FileNoLongerFound As String = "Word_Slides_FileNoLongerFound"
    Public Const Word_Slides_InvalidAiInstruction As String = "Word_Slides_InvalidAiInstruction"
    Public Const Word_Slides_MissingActionsArray As String = "Word_Slides_MissingActionsArray"
    Public Const Word_Slides_NoPresentation As String = "Word_Slides_NoPresentation"
    Public Const Word_Slides_CouldNotImplement As String = "Word_Slides_CouldNotImplement"

    Public Const Word_Slides_ErrorCreatingSlides As String = "Word_Slides_ErrorCreatingSlides"
    Public Const Word_Slides_SeveralErrors As String = "Word_Slides_SeveralErrors"
    Public Const Word_Slides_PowerPointFileError As String = "Word_Slides_PowerPointFileError"
    Public Const Word_Slides_UnexpectedAmendError As String = "Word_Slides_UnexpectedAmendError"

#End Region

#Region "Word translate etc docs"

    ''' <summary>
    ''' TranslateDocs keys mostly come in Translate and Correct pairs of the same stem. Adding one
    ''' side of a pair means adding its twin.
    ''' </summary>
    Public Const Word_TranslateDocs_NounTranslation As String = "Word_TranslateDocs_NounTranslation"
    Public Const Word_TranslateDocs_NounCorrection As String = "Word_TranslateDocs_NounCorrection"
    Public Const Word_TranslateDocs_DragDropLabelTranslate As String = "Word_TranslateDocs_DragDropLabelTranslate"
    Public Const Word_TranslateDocs_DragDropLabelCorrect As String = "Word_TranslateDocs_DragDropLabelCorrect"

    Public Const Word_TranslateDocs_FileFilter As String = "Word_TranslateDocs_FileFilter"
    Public Const Word_TranslateDocs_FileTypeUnsupported As String = "Word_TranslateDocs_FileTypeUnsupported"
    Public Const Word_TranslateDocs_IncludeSubdirs As String = "Word_TranslateDocs_IncludeSubdirs"
    Public Const Word_TranslateDocs_NoWordDocs As String = "Word_TranslateDocs_NoWordDocs"
    Public Const Word_TranslateDocs_LanguageDialogTitle As String = "Word_TranslateDocs_LanguageDialogTitle"
    Public Const Word_TranslateDocs_InvalidTargetLanguage As String = "Word_TranslateDocs_InvalidTargetLanguage"

    ''' <summary>
    ''' Suffix and example keys describe the name given to processed files, in full and Short forms.
    ''' </summary>
    Public Const Word_TranslateDocs_SuffixDescTranslate As String = "Word_TranslateDocs_SuffixDescTranslate"
    Public Const Word_TranslateDocs_SuffixDescCorrect As String = "Word_TranslateDocs_SuffixDescCorrect"
    Public Const Word_TranslateDocs_FoundExisting As String = "Word_TranslateDocs_FoundExisting"
    Public Const Word_TranslateDocs_IfSkipTranslate As String = "Word_TranslateDocs_IfSkipTranslate"
    Public Const Word_TranslateDocs_IfSkipCorrect As String = "Word_TranslateDocs_IfSkipCorrect"
    Public Const Word_TranslateDocs_IfRedoTranslate As String = "Word_TranslateDocs_IfRedoTranslate"
    Public Const Word_TranslateDocs_IfRedoCorrect As String = "Word_TranslateDocs_IfRedoCorrect"
    Public Const Word_TranslateDocs_Example As String = "Word_TranslateDocs_Example"
    Public Const Word_TranslateDocs_ExampleBase As String = "Word_TranslateDocs_ExampleBase"
    Public Const Word_TranslateDocs_ExampleProcessed As String = "Word_TranslateDocs_ExampleProcessed"
    Public Const Word_TranslateDocs_BtnSkipDocs As String = "Word_TranslateDocs_BtnSkipDocs"
    Public Const Word_TranslateDocs_BtnDeleteRedoTranslate As String = "Word_TranslateDocs_BtnDeleteRedoTranslate"
    Public Const Word_TranslateDocs_BtnDeleteRedoCorrect As String = "Word_TranslateDocs_BtnDeleteRedoCorrect"
    Public Const Word_TranslateDocs_NoDocsRemainingTranslate As String = "Word_TranslateDocs_NoDocsRemainingTranslate"
    Public Const Word_TranslateDocs_NoDocsRemainingCorrect As String = "Word_TranslateDocs_NoDocsRemainingCorrect"
    Public Const Word_TranslateDocs_SuffixDescTranslateShort As String = "Word_TranslateDocs_SuffixDescTranslateShort"
    Public Const Word_TranslateDocs_SuffixDescCorrectShort As String = "Word_TranslateDocs_SuffixDescCorrectShort"
    ''' <summary>
    ''' Orphan keys follow the Translate and Correct pairing, with a shared skip button.
    ''' </summary>
    Public Const Word_TranslateDocs_FoundOrphanTranslate As String = "Word_TranslateDocs_FoundOrphanTranslate"
    Public Const Word_TranslateDocs_FoundOrphanCorrect As String = "Word_TranslateDocs_FoundOrphanCorrect"
    Public Const Word_TranslateDocs_ProcessOrphansTranslate As String = "Word_TranslateDocs_ProcessOrphansTranslate"
    Public Const Word_TranslateDocs_ProcessOrphansCorrect As String = "Word_TranslateDocs_ProcessOrphansCorrect"
    Public Const Word_TranslateDocs_BtnYesTranslateThem As String = "Word_TranslateDocs_BtnYesTranslateThem"
    Public Const Word_TranslateDocs_BtnYesCorrectThem As String = "Word_TranslateDocs_BtnYesCorrectThem"
    Public Const Word_TranslateDocs_BtnNoSkipThem As String = "Word_TranslateDocs_BtnNoSkipThem"
    Public Const Word_TranslateDocs_ReadyTranslate As String = "Word_TranslateDocs_ReadyTranslate"
    Public Const Word_TranslateDocs_ReadyCorrect As String = "Word_TranslateDocs_ReadyCorrect"
    ''' <summary>
    ''' Progress keys come per file and per paragraph, in both Translate and Correct forms.
    ''' </summary>
    Public Const Word_TranslateDocs_ProgressTranslatingFile As String = "Word_TranslateDocs_ProgressTranslatingFile"
    Public Const Word_TranslateDocs_ProgressCorrectingFile As String = "Word_TranslateDocs_ProgressCorrectingFile"
    Public Const Word_TranslateDocs_CompareFailed As String = "Word_TranslateDocs_CompareFailed"
    Public Const Word_TranslateDocs_FileModeFailed As String = "Word_TranslateDocs_FileModeFailed"
    Public Const Word_TranslateDocs_OperationCancelled As String = "Word_TranslateDocs_OperationCancelled"
    Public Const Word_TranslateDocs_SuccessTranslated As String = "Word_TranslateDocs_SuccessTranslated"
    Public Const Word_TranslateDocs_SuccessCorrected As String = "Word_TranslateDocs_SuccessCorrected"
    Public Const Word_TranslateDocs_TargetLanguage As String = "Word_TranslateDocs_TargetLanguage"
    Public Const Word_TranslateDocs_CompareCreated As String = "Word_TranslateDocs_CompareCreated"
    Public Const Word_TranslateDocs_FailedCount As String = "Word_TranslateDocs_FailedCount"
    Public Const Word_TranslateDocs_AndMore As String = "Word_TranslateDocs_AndMore"
    Public Const Word_TranslateDocs_LogCopied As String = "Word_TranslateDocs_LogCopied"
    ''' <summary>
    ''' File-level failures: invalid DOCX structure, no processable text, a large document, and
    ''' incomplete results.
    ''' </summary>
    Public Const Word_TranslateDocs_InvalidDocxStructure As String = "Word_TranslateDocs_InvalidDocxStructure"
    Public Const Word_TranslateDocs_NoProcessableText As String = "Word_TranslateDocs_NoProcessableText"
    Public Const Word_TranslateDocs_LargeDocWarning As String = "Word_TranslateDocs_LargeDocWarning"
    Public Const Word_TranslateDocs_ProgressFileParagraphs As String = "Word_TranslateDocs_ProgressFileParagraphs"
    Public Const Word_TranslateDocs_ProgressTranslatingParas As String = "Word_TranslateDocs_ProgressTranslatingParas"
    Public Const Word_TranslateDocs_ProgressCorrectingParas As String = "Word_TranslateDocs_ProgressCorrectingParas"
    Public Const Word_TranslateDocs_IncompletePrefix As String = "Word_TranslateDocs_IncompletePrefix"
    Public Const Word_TranslateDocs_NoResultFromService As String = "Word_TranslateDocs_NoResultFromService"
    Public Const Word_TranslateDocs_IncompleteSegmentCount As String = "Word_TranslateDocs_IncompleteSegmentCount"

#End Region

#Region "Outlook Compare keys"

    ''' <summary>
    ''' Outlook compare keys separate a missing compose window from a missing Word editor before the
    ''' two-step selection keys.
    ''' </summary>
    Public Const Outlook_Compare_NoComposeWindow As String = "Outlook_Compare_NoComposeWindow"
    Public Const Outlook_Compare_NoWordEditor As String = "Outlook_Compare_NoWordEditor"

    Public Const Outlook_Compare_SelectFirst As String = "Outlook_Compare_SelectFirst"
    Public Const Outlook_Compare_SelectionReady As String = "Outlook_Compare_SelectionReady"
    Public Const Outlook_Compare_TitleStep1 As String = "Outlook_Compare_TitleStep1"
    Public Const Outlook_Compare_NoFirstSelection As String = "Outlook_Compare_NoFirstSelection"

    Public Const Outlook_Compare_SelectSecond As String = "Outlook_Compare_SelectSecond"
    Public Const Outlook_Compare_TitleStep2 As String = "Outlook_Compare_TitleStep2"
    Public Const Outlook_Compare_NoSecondSelection As String = "Outlook_Compare_NoSecondSelection"
    Public Const Outlook_Compare_Identical As String = "Outlook_Compare_Identical"
    Public Const Outlook_Compare_Failed As String = "Outlook_Compare_Failed"
    Public Const Outlook_Compare_CopiedToClipboard As String = "Outlook_Compare_CopiedToClipboard"
    Public Const Outlook_Compare_CopyFailed As String = "Outlook_Compare_CopyFailed"

    Public Const Outlook_Compare_TitleResult As String = "Outlook_Compare_TitleResult"
    Public Const Outlook_Compare_CompareTextFailed As String = "Outlook_Compare_CompareTextFailed"
    Public Const Outlook_Compare_ResultNotInserted As String = "Outlook_Compare_ResultNotInserted"

#End Region

#Region "Outlook Processing keys"

    ''' <summary>
    ''' Outlook processing keys cover comparison, fast markup and inserting when there is no mail
    ''' item or editor.
    ''' </summary>
    Public Const Outlook_Processing_SplashWordCompare As String = "Outlook_Processing_SplashWordCompare"
    Public Const Outlook_Processing_CompareDocsNoMailItem As String = "Outlook_Processing_CompareDocsNoMailItem"
    Public Const Outlook_Processing_CompareDocsError As String = "Outlook_Processing_CompareDocsError"
    Public Const Outlook_Processing_FastNoMailItem As String = "Outlook_Processing_FastNoMailItem"
    Public Const Outlook_Processing_FastNoWordEditor As String = "Outlook_Processing_FastNoWordEditor"
    Public Const Outlook_Processing_SplashCreatingMarkup As String = "Outlook_Processing_SplashCreatingMarkup"
    Public Const Outlook_Processing_InsertNoEditor As String = "Outlook_Processing_InsertNoEditor"

#End Region

#Region "Outlook helpers keys"

    ''' <summary>
    ''' Two clipboard keys separate a failed copy from an unavailable clipboard.
    ''' </summary>
    Public Const Outlook_Helpers_ClipboardCopyFailed As String = "Outlook_Helpers_ClipboardCopyFailed"
    Public Const Outlook_Helpers_ClipboardUnavailable As String = "Outlook_Helpers_ClipboardUnavailable"

#End Region

#Region "Functions Cmd.vb keys"

    ' Common
    Public Const Cmd_MainMenuError As String = "Cmd_MainMenuError"
    ''' <summary>
    ''' Inspector keys separate open failure, not available, not ready, selection restore and a
    ''' general error.
    ''' </summary>
    Public Const Cmd_InspectorOpenFailed As String = "Cmd_InspectorOpenFailed"
    Public Const Cmd_InspectorNotAvailable As String = "Cmd_InspectorNotAvailable"
    Public Const Cmd_InspectorNotReady As String = "Cmd_InspectorNotReady"
    Public Const Cmd_InspectorRestoreSelectionFailed As String = "Cmd_InspectorRestoreSelectionFailed"
    Public Const Cmd_InspectorError As String = "Cmd_InspectorError"
    Public Const Cmd_SelectionRetrieveFailed As String = "Cmd_SelectionRetrieveFailed"
    Public Const Cmd_SumupTitle As String = "Cmd_SumupTitle"
    Public Const Cmd_TranslationResultTitle As String = "Cmd_TranslationResultTitle"
    Public Const Cmd_SumupUnreadTitle As String = "Cmd_SumupUnreadTitle"
    Public Const Cmd_NoSubject As String = "Cmd_NoSubject"
    Public Const Cmd_UnknownSender As String = "Cmd_UnknownSender"
    Public Const Cmd_NoSentDate As String = "Cmd_NoSentDate"
    Public Const Cmd_DraftReplyError As String = "Cmd_DraftReplyError"
    ''' <summary>
    ''' These Cmd_DiffCap keys match the Word_Processing_DiffCap keys step for step, under the Cmd_
    ''' prefix.
    ''' </summary>
    Public Const Cmd_DiffCapExceeded As String = "Cmd_DiffCapExceeded"
    Public Const Cmd_DiffCapHtmlNote As String = "Cmd_DiffCapHtmlNote"
    Public Const Cmd_DiffCapUseWindow As String = "Cmd_DiffCapUseWindow"
    Public Const Cmd_DiffCapUseDiff As String = "Cmd_DiffCapUseDiff"
    Public Const Cmd_MarkupOfInsertedText As String = "Cmd_MarkupOfInsertedText"
    Public Const Cmd_InsertAfterError As String = "Cmd_InsertAfterError"
    Public Const Cmd_ClipboardNoText As String = "Cmd_ClipboardNoText"
    Public Const Cmd_StatusReadingEmail As String = "Cmd_StatusReadingEmail"
    Public Const Cmd_StatusReadingSelection As String = "Cmd_StatusReadingSelection"

    ' Preview
    Public Const Cmd_Preview_ReplaceSelection As String = "Cmd_Preview_ReplaceSelection"
    ''' <summary>
    ''' Preview action keys. More Cmd_Preview_ keys for comments are in the Word.Cmd.vb region.
    ''' </summary>
    Public Const Cmd_Preview_InsertAtCursor As String = "Cmd_Preview_InsertAtCursor"
    Public Const Cmd_Preview_DeleteText As String = "Cmd_Preview_DeleteText"
    Public Const Cmd_Preview_ReplaceText As String = "Cmd_Preview_ReplaceText"
    Public Const Cmd_Preview_FindContext As String = "Cmd_Preview_FindContext"
#End Region

#Region "TextEditor form"

    ''' <summary>
    ''' TextEditor_ keys cover save, JSON minify, pretty-print and check, and separate read, load,
    ''' backup and save errors.
    ''' </summary>
    Public Const TextEditor_Title As String = "TextEditor_Title"
    Public Const TextEditor_BtnSave As String = "TextEditor_BtnSave"
    Public Const TextEditor_BtnMinifyJson As String = "TextEditor_BtnMinifyJson"
    Public Const TextEditor_BtnPrettyJson As String = "TextEditor_BtnPrettyJson"
    Public Const TextEditor_BtnCheckJson As String = "TextEditor_BtnCheckJson"
    Public Const TextEditor_Processing As String = "TextEditor_Processing"
    Public Const TextEditor_NoFilePath As String = "TextEditor_NoFilePath"
    Public Const TextEditor_ErrValidateInput As String = "TextEditor_ErrValidateInput"
    Public Const TextEditor_ErrReadFile As String = "TextEditor_ErrReadFile"
    Public Const TextEditor_ErrLoadFile As String = "TextEditor_ErrLoadFile"
    Public Const TextEditor_ErrJsonToggle As String = "TextEditor_ErrJsonToggle"
    Public Const TextEditor_NoTextToProcess As String = "TextEditor_NoTextToProcess"
    Public Const TextEditor_AiResultTitle As String = "TextEditor_AiResultTitle"
    Public Const TextEditor_ErrAiProcessing As String = "TextEditor_ErrAiProcessing"
    Public Const TextEditor_InvalidPath As String = "TextEditor_InvalidPath"
    Public Const TextEditor_DirNotExist As String = "TextEditor_DirNotExist"
    Public Const TextEditor_ErrBackupFile As String = "TextEditor_ErrBackupFile"
    Public Const TextEditor_ErrSaveFile As String = "TextEditor_ErrSaveFile"
    Public Const TextEditor_ErrSaveUnexpected As String = "TextEditor_ErrSaveUnexpected"
    Public Const TextEditor_ErrShowWindow As String = "TextEditor_ErrShowWindow"

#End Region

#Region "Quick Access keys"
    ''' <summary>
    ''' QuickAccess keys cover the title, the available and selected lists, and a toast with title
    ''' and message.
    ''' </summary>
    Public Const QuickAccess_Title As String = "QuickAccess_Title"
    Public Const QuickAccess_Available As String = "QuickAccess_Available"
    Public Const QuickAccess_SelectedMax As String = "QuickAccess_SelectedMax"
    Public Const QuickAccess_ToastTitle As String = "QuickAccess_ToastTitle"
    Public Const QuickAccess_ToastMessage As String = "QuickAccess_ToastMessage"

#End Region

#Region "Quick Translate keys"
    ''' <summary>
    ''' QuickTranslate Tip keys name two outputs and the source and target languages.
    ''' </summary>
    Public Const QuickTranslate_WindowTitle As String = "QuickTranslate_WindowTitle"

    Public Const QuickTranslate_Tip_Output1 As String = "QuickTranslate_Tip_Output1"
    Public Const QuickTranslate_Tip_Output2 As String = "QuickTranslate_Tip_Output2"
    Public Const QuickTranslate_Tip_SourceLanguage As String = "QuickTranslate_Tip_SourceLanguage"
    Public Const QuickTranslate_Tip_TargetLanguage As String = "QuickTranslate_Tip_TargetLanguage"

    Public Const QuickTranslate_SourceAutoPlaceholder As String = "QuickTranslate_SourceAutoPlaceholder"

    ' Output copy/clear
    Public Const QuickTranslate_BtnCopy2 As String = "QuickTranslate_BtnCopy2"
    ''' <summary>
    ''' The 2 in these keys ties the buttons to the second output, matching
    ''' QuickTranslate_Tip_Output2.
    ''' </summary>
    Public Const QuickTranslate_BtnClear2 As String = "QuickTranslate_BtnClear2"
    Public Const QuickTranslate_BtnCollapse As String = "QuickTranslate_BtnCollapse"


#End Region

#Region "Excel.Helpers.vb"

    ' General progress
    Public Const Excel_Helpers_ProcessingCells As String = "Excel_Helpers_ProcessingCells"
    ''' <summary>
    ''' Excel helper keys for processing cells, no selection and a cancelled operation.
    ''' </summary>
    Public Const Excel_Helpers_NoCellsSelected As String = "Excel_Helpers_NoCellsSelected"
    Public Const Excel_Helpers_OperationCancelled As String = "Excel_Helpers_OperationCancelled"

    ' AdjustTextboxHeights
    Public Const Excel_Helpers_AdjustHeightTitle As String = "Excel_Helpers_AdjustHeightTitle"
    Public Const Excel_Helpers_AdjustHeightError As String = "Excel_Helpers_AdjustHeightError"

    ' AdjustCellNotes
    Public Const Excel_Helpers_AdjustNotesTitle As String = "Excel_Helpers_AdjustNotesTitle"
    Public Const Excel_Helpers_AdjustNotesError As String = "Excel_Helpers_AdjustNotesError"

    ' Regex
    Public Const Excel_Helpers_RegexTitle As String = "Excel_Helpers_RegexTitle"
    ''' <summary>
    ''' Excel regex keys follow the same steps as the Word regex keys, under the Excel_Helpers_
    ''' prefix.
    ''' </summary>
    Public Const Excel_Helpers_RegexPatternPrompt As String = "Excel_Helpers_RegexPatternPrompt"
    Public Const Excel_Helpers_RegexOptionsPrompt As String = "Excel_Helpers_RegexOptionsPrompt"
    Public Const Excel_Helpers_RegexReplacePrompt As String = "Excel_Helpers_RegexReplacePrompt"
    Public Const Excel_Helpers_RegexCountMismatch As String = "Excel_Helpers_RegexCountMismatch"
    Public Const Excel_Helpers_RegexInvalidPattern As String = "Excel_Helpers_RegexInvalidPattern"
    Public Const Excel_Helpers_RegexReplacementsMade As String = "Excel_Helpers_RegexReplacementsMade"
    Public Const Excel_Helpers_RegexError As String = "Excel_Helpers_RegexError"

#End Region

#Region "Excel.Csv.vb"

    ''' <summary>
    ''' CSV keys cover the title, a drag-drop label and filter, and checks on the file.
    ''' </summary>
    Public Const Excel_Csv_Title As String = "Excel_Csv_Title"
    Public Const Excel_Csv_DragDropLabel As String = "Excel_Csv_DragDropLabel"
    Public Const Excel_Csv_DragDropFilter As String = "Excel_Csv_DragDropFilter"

    Public Const Excel_Csv_NotCsvContinue As String = "Excel_Csv_NotCsvContinue"
    Public Const Excel_Csv_SeparatorPrompt As String = "Excel_Csv_SeparatorPrompt"
    Public Const Excel_Csv_FileEmpty As String = "Excel_Csv_FileEmpty"
    Public Const Excel_Csv_HeaderColumns As String = "Excel_Csv_HeaderColumns"
    Public Const Excel_Csv_LineCount As String = "Excel_Csv_LineCount"
    Public Const Excel_Csv_ProceedConfirm As String = "Excel_Csv_ProceedConfirm"

    ' Parameter dialog
    Public Const Excel_Csv_ParamPrompt As String = "Excel_Csv_ParamPrompt"
    ''' <summary>
    ''' Param keys name separator, columns, chunk size, start and end lines, the result row and
    ''' column, and attempts.
    ''' </summary>
    Public Const Excel_Csv_ParamSeparator As String = "Excel_Csv_ParamSeparator"
    Public Const Excel_Csv_ParamColumns As String = "Excel_Csv_ParamColumns"
    Public Const Excel_Csv_ParamChunkSize As String = "Excel_Csv_ParamChunkSize"
    Public Const Excel_Csv_ParamStartLine As String = "Excel_Csv_ParamStartLine"
    Public Const Excel_Csv_ParamEndLine As String = "Excel_Csv_ParamEndLine"
    Public Const Excel_Csv_ParamResultRow As String = "Excel_Csv_ParamResultRow"
    Public Const Excel_Csv_ParamResultCol As String = "Excel_Csv_ParamResultCol"
    Public Const Excel_Csv_ParamAttempts As String = "Excel_Csv_ParamAttempts"
    Public Const Excel_Csv_ParamsIntro As String = "Excel_Csv_ParamsIntro"

    ' Validation
    Public Const Excel_Csv_PromptTooShort As String = "Excel_Csv_PromptTooShort"
    ''' <summary>
    ''' Validation keys cover a prompt that is too short, an unparsed header, missing columns, and
    ''' an end line before the start line.
    ''' </summary>
    Public Const Excel_Csv_HeaderNotParsed As String = "Excel_Csv_HeaderNotParsed"
    Public Const Excel_Csv_ColumnsNotFound As String = "Excel_Csv_ColumnsNotFound"
    Public Const Excel_Csv_EndBeforeStart As String = "Excel_Csv_EndBeforeStart"

    ' Run progress / summary
    Public Const Excel_Csv_ProgressLines As String = "Excel_Csv_ProgressLines"
    ''' <summary>
    ''' Progress and summary keys for a CSV run.
    ''' </summary>
    Public Const Excel_Csv_Cancelled As String = "Excel_Csv_Cancelled"
    Public Const Excel_Csv_Completed As String = "Excel_Csv_Completed"
    Public Const Excel_Csv_Error As String = "Excel_Csv_Error"

    ' Report
    Public Const Excel_Csv_ReportTitle As String = "Excel_Csv_ReportTitle"
    ''' <summary>
    ''' Report keys name each line of the report and its two columns.
    ''' </summary>
    Public Const Excel_Csv_ReportFilename As String = "Excel_Csv_ReportFilename"
    Public Const Excel_Csv_ReportDate As String = "Excel_Csv_ReportDate"
    Public Const Excel_Csv_ReportPrompt As String = "Excel_Csv_ReportPrompt"
    Public Const Excel_Csv_ReportModel As String = "Excel_Csv_ReportModel"
    Public Const Excel_Csv_ReportChunksize As String = "Excel_Csv_ReportChunksize"
    Public Const Excel_Csv_ReportColumns As String = "Excel_Csv_ReportColumns"
    Public Const Excel_Csv_ReportColLines As String = "Excel_Csv_ReportColLines"
    Public Const Excel_Csv_ReportColResult As String = "Excel_Csv_ReportColResult"
    Public Const Excel_Csv_NoFindings As String = "Excel_Csv_NoFindings"
    Public Const Excel_Csv_ReportFooter As String = "Excel_Csv_ReportFooter"

    ' Errors
    Public Const Excel_Csv_ErrAiCallFailed As String = "Excel_Csv_ErrAiCallFailed"
    ''' <summary>
    ''' Error keys separate an AI call failure, a parse error, an empty result, and an
    ''' empty-or-unparsable result.
    ''' </summary>
    Public Const Excel_Csv_ErrParse As String = "Excel_Csv_ErrParse"
    Public Const Excel_Csv_ErrEmpty As String = "Excel_Csv_ErrEmpty"
    Public Const Excel_Csv_ErrEmptyOrUnparsable As String = "Excel_Csv_ErrEmptyOrUnparsable"

#End Region

#Region "Excel.FactExtractor.vb"

    ''' <summary>
    ''' FactExtractor keys cover the schema proposal and a sheet that already has content, with
    ''' overwrite-at-A1 or append-below choices.
    ''' </summary>
    Public Const Excel_FactExtractor_Title As String = "Excel_FactExtractor_Title"
    Public Const Excel_FactExtractor_ProgressTitle As String = "Excel_FactExtractor_ProgressTitle"
    Public Const Excel_FactExtractor_ProgressExtracting As String = "Excel_FactExtractor_ProgressExtracting"
    Public Const Excel_FactExtractor_NoInstruction As String = "Excel_FactExtractor_NoInstruction"
    Public Const Excel_FactExtractor_AiNoSchema As String = "Excel_FactExtractor_AiNoSchema"
    Public Const Excel_FactExtractor_AiSchemaProposal As String = "Excel_FactExtractor_AiSchemaProposal"
    Public Const Excel_FactExtractor_UseSchema As String = "Excel_FactExtractor_UseSchema"
    Public Const Excel_FactExtractor_WorksheetHasContent As String = "Excel_FactExtractor_WorksheetHasContent"
    Public Const Excel_FactExtractor_OverwriteAtA1 As String = "Excel_FactExtractor_OverwriteAtA1"
    Public Const Excel_FactExtractor_AppendBelow As String = "Excel_FactExtractor_AppendBelow"
    Public Const Excel_FactExtractor_SingleFileFailed As String = "Excel_FactExtractor_SingleFileFailed"
    Public Const Excel_FactExtractor_NoDataExtracted As String = "Excel_FactExtractor_NoDataExtracted"
    Public Const Excel_FactExtractor_Completed As String = "Excel_FactExtractor_Completed"
    Public Const Excel_FactExtractor_EnumerateFailed As String = "Excel_FactExtractor_EnumerateFailed"
    Public Const Excel_FactExtractor_FolderNoSupported As String = "Excel_FactExtractor_FolderNoSupported"
    Public Const Excel_FactExtractor_FailedFilesLine As String = "Excel_FactExtractor_FailedFilesLine"
    Public Const Excel_FactExtractor_SummaryProcessed As String = "Excel_FactExtractor_SummaryProcessed"
    Public Const Excel_FactExtractor_SummaryFailedNames As String = "Excel_FactExtractor_SummaryFailedNames"
    Public Const Excel_FactExtractor_Failed As String = "Excel_FactExtractor_Failed"

    ' dialog
    Public Const Excel_FactExtractor_Header As String = "Excel_FactExtractor_Header"
    ''' <summary>
    ''' Dialog keys for source, preset, language, instructions, schema, date filters and sorting.
    ''' </summary>
    Public Const Excel_FactExtractor_LblSource As String = "Excel_FactExtractor_LblSource"
    Public Const Excel_FactExtractor_BtnFile As String = "Excel_FactExtractor_BtnFile"
    Public Const Excel_FactExtractor_BtnFolder As String = "Excel_FactExtractor_BtnFolder"
    Public Const Excel_FactExtractor_SourceHint As String = "Excel_FactExtractor_SourceHint"
    Public Const Excel_FactExtractor_SourceFolderCount As String = "Excel_FactExtractor_SourceFolderCount"
    Public Const Excel_FactExtractor_SelectFileTitle As String = "Excel_FactExtractor_SelectFileTitle"
    Public Const Excel_FactExtractor_FileFilter As String = "Excel_FactExtractor_FileFilter"
    Public Const Excel_FactExtractor_SelectFolderTitle As String = "Excel_FactExtractor_SelectFolderTitle"
    Public Const Excel_FactExtractor_LblPreset As String = "Excel_FactExtractor_LblPreset"
    Public Const Excel_FactExtractor_NoLibrary As String = "Excel_FactExtractor_NoLibrary"
    Public Const Excel_FactExtractor_LblLanguage As String = "Excel_FactExtractor_LblLanguage"
    Public Const Excel_FactExtractor_LblInstructions As String = "Excel_FactExtractor_LblInstructions"
    Public Const Excel_FactExtractor_InstructionsExample As String = "Excel_FactExtractor_InstructionsExample"
    Public Const Excel_FactExtractor_LblSchema As String = "Excel_FactExtractor_LblSchema"
    Public Const Excel_FactExtractor_LblDateCols As String = "Excel_FactExtractor_LblDateCols"
    Public Const Excel_FactExtractor_LblFromDate As String = "Excel_FactExtractor_LblFromDate"
    Public Const Excel_FactExtractor_LblToDate As String = "Excel_FactExtractor_LblToDate"
    Public Const Excel_FactExtractor_LblSortCol As String = "Excel_FactExtractor_LblSortCol"
    Public Const Excel_FactExtractor_LblSort As String = "Excel_FactExtractor_LblSort"
    Public Const Excel_FactExtractor_LblDateFormat As String = "Excel_FactExtractor_LblDateFormat"
    Public Const Excel_FactExtractor_ChkOcr As String = "Excel_FactExtractor_ChkOcr"
    Public Const Excel_FactExtractor_ChkMerge As String = "Excel_FactExtractor_ChkMerge"
    Public Const Excel_FactExtractor_Warning As String = "Excel_FactExtractor_Warning"
    Public Const Excel_FactExtractor_BtnRun As String = "Excel_FactExtractor_BtnRun"
    Public Const Excel_FactExtractor_BtnLibrary As String = "Excel_FactExtractor_BtnLibrary"

    ' validation + library editor
    Public Const Excel_FactExtractor_ValidateSource As String = "Excel_FactExtractor_ValidateSource"
    ''' <summary>
    ''' Validation keys check the source, folder, file type, instructions and language. Library
    ''' editor keys follow.
    ''' </summary>
    Public Const Excel_FactExtractor_ValidateFolderMissing As String = "Excel_FactExtractor_ValidateFolderMissing"
    Public Const Excel_FactExtractor_ValidateFolderEmpty As String = "Excel_FactExtractor_ValidateFolderEmpty"
    Public Const Excel_FactExtractor_ValidateFileUnsupported As String = "Excel_FactExtractor_ValidateFileUnsupported"
    Public Const Excel_FactExtractor_ValidateInstructions As String = "Excel_FactExtractor_ValidateInstructions"
    Public Const Excel_FactExtractor_ValidateLanguage As String = "Excel_FactExtractor_ValidateLanguage"
    Public Const Excel_FactExtractor_LibraryEditorTitle As String = "Excel_FactExtractor_LibraryEditorTitle"
    Public Const Excel_FactExtractor_LibrarySaved As String = "Excel_FactExtractor_LibrarySaved"
    Public Const Excel_FactExtractor_LibraryOpenError As String = "Excel_FactExtractor_LibraryOpenError"

    ' insert + summary
    Public Const Excel_FactExtractor_NothingToInsert As String = "Excel_FactExtractor_NothingToInsert"
    ''' <summary>
    ''' Insert and summary keys, plus the two sort-direction options.
    ''' </summary>
    Public Const Excel_FactExtractor_SummaryDirectory As String = "Excel_FactExtractor_SummaryDirectory"
    Public Const Excel_FactExtractor_SummaryFilesProcessed As String = "Excel_FactExtractor_SummaryFilesProcessed"
    Public Const Excel_FactExtractor_SummaryFilesFailed As String = "Excel_FactExtractor_SummaryFilesFailed"
    Public Const Excel_FactExtractor_SummaryFailedList As String = "Excel_FactExtractor_SummaryFailedList"
    Public Const Excel_FactExtractor_InsertFailed As String = "Excel_FactExtractor_InsertFailed"
    Public Const Excel_FactExtractor_SortAscending As String = "Excel_FactExtractor_SortAscending"
    Public Const Excel_FactExtractor_SortDescending As String = "Excel_FactExtractor_SortDescending"

#End Region

#Region "Ribbon cmd handling"

    ''' <summary>
    ''' Ribbon_ActionFailed sits alone in its region.
    ''' </summary>
    Public Const Ribbon_ActionFailed As String = "Ribbon_ActionFailed"

#End Region

#Region "LlmService"

    ''' <summary>
    ''' Llm keys separate an overloaded HTTP error from a general one, plus attachment and MIME type
    ''' checks.
    ''' </summary>
    Public Const Llm_AbortedByUser As String = "Llm_AbortedByUser"
    Public Const Llm_WaitingForResponse As String = "Llm_WaitingForResponse"
    Public Const Llm_ProxyNoAttachments As String = "Llm_ProxyNoAttachments"
    Public Const Llm_UnsupportedMimeType As String = "Llm_UnsupportedMimeType"
    Public Const Llm_HttpErrorOverloaded As String = "Llm_HttpErrorOverloaded"
    Public Const Llm_HttpError As String = "Llm_HttpError"
    Public Const Llm_UnexpectedError As String = "Llm_UnexpectedError"

#End Region

#Region "Logging"

    ' GetLogStats
    Public Const Log_StatsTitle As String = "Log_StatsTitle"
    ''' <summary>
    ''' Log statistics keys cover date prompts, logging off, an inaccessible folder, no files,
    ''' progress and cancellation.
    ''' </summary>
    Public Const Log_StatsStartDatePrompt As String = "Log_StatsStartDatePrompt"
    Public Const Log_StatsEndDatePrompt As String = "Log_StatsEndDatePrompt"
    Public Const Log_StatsLoggingOff As String = "Log_StatsLoggingOff"
    Public Const Log_StatsDirNotAccessible As String = "Log_StatsDirNotAccessible"
    Public Const Log_StatsNoLogFiles As String = "Log_StatsNoLogFiles"
    Public Const Log_StatsProgressAnalyzing As String = "Log_StatsProgressAnalyzing"
    Public Const Log_StatsCancelledByUser As String = "Log_StatsCancelledByUser"
    Public Const Log_StatsProgressProcessingFile As String = "Log_StatsProgressProcessingFile"
    Public Const Log_StatsWindowIntro As String = "Log_StatsWindowIntro"
    Public Const Log_StatsErrorPrefix As String = "Log_StatsErrorPrefix"

#End Region

#Region "Embeddings"

    ''' <summary>
    ''' Embeddings keys separate a missing model, a missing vocabulary, a tokenizer failure and an
    ''' ONNX session failure.
    ''' </summary>
    Public Const Embeddings_ModelNotFound As String = "Embeddings_ModelNotFound"
    Public Const Embeddings_VocabularyNotFound As String = "Embeddings_VocabularyNotFound"
    Public Const Embeddings_TokenizerInitFailed As String = "Embeddings_TokenizerInitFailed"
    Public Const Embeddings_OnnxSessionInitFailed As String = "Embeddings_OnnxSessionInitFailed"

#End Region

#Region "Anonymize"

    ''' <summary>
    ''' Anonymize keys cover prompts and review, then errors split by the stage that failed.
    ''' </summary>
    Public Const Anonymize_Title As String = "Anonymize_Title"
    Public Const Anonymize_AskAnonymize As String = "Anonymize_AskAnonymize"
    Public Const Anonymize_AskAnonymizeAndShow As String = "Anonymize_AskAnonymizeAndShow"
    Public Const Anonymize_NoPatternsFound As String = "Anonymize_NoPatternsFound"
    Public Const Anonymize_EnterEntitiesWithFile As String = "Anonymize_EnterEntitiesWithFile"
    Public Const Anonymize_EnterEntities As String = "Anonymize_EnterEntities"
    Public Const Anonymize_ReviewPrompt As String = "Anonymize_ReviewPrompt"
    Public Const Anonymize_ReviewRemark As String = "Anonymize_ReviewRemark"
    Public Const Anonymize_ErrorLoadingSettings As String = "Anonymize_ErrorLoadingSettings"
    Public Const Anonymize_ErrorExtractingMode As String = "Anonymize_ErrorExtractingMode"
    Public Const Anonymize_ErrorExtractingType As String = "Anonymize_ErrorExtractingType"
    Public Const Anonymize_ErrorSavingSettings As String = "Anonymize_ErrorSavingSettings"
    Public Const Anonymize_ErrorDuringAnonymize As String = "Anonymize_ErrorDuringAnonymize"
    Public Const Anonymize_ErrorDuringReidentify As String = "Anonymize_ErrorDuringReidentify"
    Public Const Anonymize_ErrorExportingMappings As String = "Anonymize_ErrorExportingMappings"
    Public Const Anonymize_InvalidPattern As String = "Anonymize_InvalidPattern"
    Public Const Anonymize_InvalidRegex As String = "Anonymize_InvalidRegex"
    Public Const Anonymize_ErrorBuildingPatterns As String = "Anonymize_ErrorBuildingPatterns"
    Public Const Anonymize_ErrorParsingFile As String = "Anonymize_ErrorParsingFile"
    Public Const Anonymize_ErrorBuildingDefaultPrompt As String = "Anonymize_ErrorBuildingDefaultPrompt"

#End Region

#Region "Vars keys"

    ''' <summary>
    ''' Vars keys cover backup renaming, registry writes and lookups, domain checks and parameter
    ''' setup.
    ''' </summary>
    Public Const Vars_ErrorRenamingBak As String = "Vars_ErrorRenamingBak"
    Public Const Vars_RegistryValueWritten As String = "Vars_RegistryValueWritten"
    Public Const Vars_RegistryWriteFailed As String = "Vars_RegistryWriteFailed"
    Public Const Vars_RegistryInvalidHive As String = "Vars_RegistryInvalidHive"
    Public Const Vars_RegistryKeyNotFound As String = "Vars_RegistryKeyNotFound"
    Public Const Vars_DomainUnknown As String = "Vars_DomainUnknown"
    Public Const Vars_DomainError As String = "Vars_DomainError"
    Public Const Vars_WrongDomain As String = "Vars_WrongDomain"
    Public Const Vars_ConfigureParameters As String = "Vars_ConfigureParameters"
    Public Const Vars_ParametersTitle As String = "Vars_ParametersTitle"
    Public Const Vars_ScannedPdfNotSupported As String = "Vars_ScannedPdfNotSupported"
#End Region

#Region "Settings.vb keys"

    ''' <summary>
    ''' Settings.vb keys cover the configuration file being found, updated, saved locally or reset.
    ''' </summary>
    Public Const Settings_ConfigFileNotFound As String = "Settings_ConfigFileNotFound"
    Public Const Settings_ConfigUpdated As String = "Settings_ConfigUpdated"
    Public Const Settings_ConfigSavedLocally As String = "Settings_ConfigSavedLocally"
    Public Const Settings_ErrorUpdatingConfig As String = "Settings_ErrorUpdatingConfig"
    Public Const Settings_CannotResetFileNotFound As String = "Settings_CannotResetFileNotFound"
    Public Const Settings_ConfigFileUpdated As String = "Settings_ConfigFileUpdated"
    Public Const Settings_ErrorResettingConfig As String = "Settings_ErrorResettingConfig"
    Public Const Settings_AboutLinkFailed As String = "Settings_AboutLinkFailed"

#End Region

#Region "Classes Common"

    ''' <summary>
    ''' These Error_ keys continue the Error_ family in a region of their own.
    ''' </summary>
    Public Const Error_InsertTextWithFormat As String = "Error_InsertTextWithFormat"
    Public Const Error_RemoveTrailingCr As String = "Error_RemoveTrailingCr"

    ' CustomForm picker
    Public Const CustomForm_UsingOriginal As String = "CustomForm_UsingOriginal"

    Public Const CustomForm_SelectValueNoItems As String = "CustomForm_SelectValueNoItems"

#End Region

#Region "Excel processing cmds.vb"

    ''' <summary>
    ''' Excel processing keys cover blocked or empty cells, a token warning and skipped cells.
    ''' </summary>
    Public Const Excel_Processing_SelectCellsWithContent As String = "Excel_Processing_SelectCellsWithContent"
    Public Const Excel_Processing_CellsBlocked As String = "Excel_Processing_CellsBlocked"

    Public Const Excel_Processing_MaxTokenWarning As String = "Excel_Processing_MaxTokenWarning"
    Public Const Excel_Processing_SkippedCells As String = "Excel_Processing_SkippedCells"

    Public Const Excel_Processing_PaneInsertBrackets As String = "Excel_Processing_PaneInsertBrackets"
    Public Const Excel_Processing_ConfirmInsertBrackets As String = "Excel_Processing_ConfirmInsertBrackets"
    Public Const Excel_Processing_ImplementationCompleted As String = "Excel_Processing_ImplementationCompleted"

    Public Const Excel_Processing_PaneCopyChoice As String = "Excel_Processing_PaneCopyChoice"
    Public Const Excel_Processing_ClipboardOnOK As String = "Excel_Processing_ClipboardOnOK"

    ''' <summary>
    ''' Preview keys name a table's title and its five columns.
    ''' </summary>
    Public Const Excel_Processing_PreviewTitle As String = "Excel_Processing_PreviewTitle"
    Public Const Excel_Processing_PreviewIntroOne As String = "Excel_Processing_PreviewIntroOne"
    Public Const Excel_Processing_PreviewIntroMany As String = "Excel_Processing_PreviewIntroMany"
    Public Const Excel_Processing_ColSheet As String = "Excel_Processing_ColSheet"
    Public Const Excel_Processing_ColCell As String = "Excel_Processing_ColCell"
    Public Const Excel_Processing_ColType As String = "Excel_Processing_ColType"
    Public Const Excel_Processing_ColCurrent As String = "Excel_Processing_ColCurrent"
    Public Const Excel_Processing_ColProposed As String = "Excel_Processing_ColProposed"
    ''' <summary>
    ''' TypeFormula and TypeValue are the two values of the type column. BlankCell and the error
    ''' keys follow.
    ''' </summary>
    Public Const Excel_Processing_TypeFormula As String = "Excel_Processing_TypeFormula"
    Public Const Excel_Processing_TypeValue As String = "Excel_Processing_TypeValue"
    Public Const Excel_Processing_BlankCell As String = "Excel_Processing_BlankCell"
    Public Const Excel_Processing_CellNotFound As String = "Excel_Processing_CellNotFound"
    Public Const Excel_Processing_FormulaRejected As String = "Excel_Processing_FormulaRejected"
    Public Const Excel_Processing_FormulaInsertError As String = "Excel_Processing_FormulaInsertError"
    Public Const Excel_Processing_CellUpdateError As String = "Excel_Processing_CellUpdateError"

#End Region

#Region "Excel.Processing.vb keys"

    ''' <summary>
    ''' This region continues the Excel_Processing_ prefix of the previous one. The split into two
    ''' regions has no effect on the keys.
    ''' </summary>
    Public Const Excel_Processing_NoWorksheetContent As String = "Excel_Processing_NoWorksheetContent"
    Public Const Excel_Processing_AddAllWorksheets As String = "Excel_Processing_AddAllWorksheets"
    Public Const Excel_Processing_AddAllOtherWorksheets As String = "Excel_Processing_AddAllOtherWorksheets"
    Public Const Excel_Processing_ChooseWorksheet As String = "Excel_Processing_ChooseWorksheet"

    Public Const Excel_Processing_NoWorksheetAvailable As String = "Excel_Processing_NoWorksheetAvailable"
    Public Const Excel_Processing_SplashImplementing As String = "Excel_Processing_SplashImplementing"
    Public Const Excel_Processing_ValueRejected As String = "Excel_Processing_ValueRejected"
    Public Const Excel_Processing_ValueInsertError As String = "Excel_Processing_ValueInsertError"
    Public Const Excel_Processing_ConvertedFormulaFailed As String = "Excel_Processing_ConvertedFormulaFailed"
    Public Const Excel_Processing_FormulaNameError As String = "Excel_Processing_FormulaNameError"
    Public Const Excel_Processing_ComErrorFormula As String = "Excel_Processing_ComErrorFormula"
    Public Const Excel_Processing_GeneralErrorFormula As String = "Excel_Processing_GeneralErrorFormula"
    Public Const Excel_Processing_ErrorSizeOfWorksheet As String = "Excel_Processing_ErrorSizeOfWorksheet"
    Public Const Excel_Processing_ErrorDuringUndo As String = "Excel_Processing_ErrorDuringUndo"
#End Region

#Region "Excel.Files.vb keys"

    ''' <summary>
    ''' Excel.Files keys cover directory limits and confirmation, and no supported files.
    ''' </summary>
    Public Const Excel_Files_DirTooManyFiles As String = "Excel_Files_DirTooManyFiles"
    Public Const Excel_Files_DirConfirmLoad As String = "Excel_Files_DirConfirmLoad"
    Public Const Excel_Files_NoSupportedInDir As String = "Excel_Files_NoSupportedInDir"

    Public Const Excel_Files_OcrPrompt As String = "Excel_Files_OcrPrompt"
    ''' <summary>
    ''' Three OCR choices, All, Individually and Abort, under OcrPrompt.
    ''' </summary>
    Public Const Excel_Files_OcrAll As String = "Excel_Files_OcrAll"
    Public Const Excel_Files_OcrIndividually As String = "Excel_Files_OcrIndividually"
    Public Const Excel_Files_OcrAbort As String = "Excel_Files_OcrAbort"

    Public Const Excel_Files_SelectFileToInclude As String = "Excel_Files_SelectFileToInclude"
    Public Const Excel_Files_SelectDirToInclude As String = "Excel_Files_SelectDirToInclude"
    Public Const Excel_Files_NoFileSelectedContinue As String = "Excel_Files_NoFileSelectedContinue"
    Public Const Excel_Files_NoDirSelectedContinue As String = "Excel_Files_NoDirSelectedContinue"
    Public Const Excel_Files_Proceed As String = "Excel_Files_Proceed"
    Public Const Excel_Files_ProceedQuestion As String = "Excel_Files_ProceedQuestion"

    Public Const Excel_Files_SummaryTitle As String = "Excel_Files_SummaryTitle"
    ''' <summary>
    ''' Summary keys pair a heading with an Item key for the loaded and ignored lists.
    ''' </summary>
    Public Const Excel_Files_SummaryLoaded As String = "Excel_Files_SummaryLoaded"
    Public Const Excel_Files_SummaryLoadedItem As String = "Excel_Files_SummaryLoadedItem"
    Public Const Excel_Files_SummaryTotalChars As String = "Excel_Files_SummaryTotalChars"
    Public Const Excel_Files_SummaryPdfImages As String = "Excel_Files_SummaryPdfImages"
    Public Const Excel_Files_SummaryPdfImagesNote As String = "Excel_Files_SummaryPdfImagesNote"
    Public Const Excel_Files_SummaryFailed As String = "Excel_Files_SummaryFailed"
    Public Const Excel_Files_SummaryBullet As String = "Excel_Files_SummaryBullet"
    Public Const Excel_Files_SummaryIgnored As String = "Excel_Files_SummaryIgnored"
    Public Const Excel_Files_SummaryIgnoredItem As String = "Excel_Files_SummaryIgnoredItem"

    Public Const Excel_Files_StatusGatheringWorksheet As String = "Excel_Files_StatusGatheringWorksheet"
    Public Const Excel_Files_StatusGatheringSelection As String = "Excel_Files_StatusGatheringSelection"

    ''' <summary>
    ''' Preview keys separate cell and range operations, in Set and plain forms, with clear
    ''' variants.
    ''' </summary>
    Public Const Excel_Files_PreviewSetCell As String = "Excel_Files_PreviewSetCell"
    Public Const Excel_Files_PreviewCell As String = "Excel_Files_PreviewCell"
    Public Const Excel_Files_PreviewSetRange As String = "Excel_Files_PreviewSetRange"
    Public Const Excel_Files_PreviewRange As String = "Excel_Files_PreviewRange"
    Public Const Excel_Files_PreviewClear As String = "Excel_Files_PreviewClear"
    Public Const Excel_Files_PreviewCellOrRange As String = "Excel_Files_PreviewCellOrRange"
    Public Const Excel_Files_PreviewClearRange As String = "Excel_Files_PreviewClearRange"
#End Region

#Region "Excel.Renamer.vb bare strings"
    ''' <summary>
    ''' Renamer keys cover reference and enumeration checks, progress, per-file errors and the
    ''' summary.
    ''' </summary>
    Public Const Excel_Renamer_NoInstruction As String = "Excel_Renamer_NoInstruction"
    Public Const Excel_Renamer_ReferenceEmpty As String = "Excel_Renamer_ReferenceEmpty"
    Public Const Excel_Renamer_ReferenceFailed As String = "Excel_Renamer_ReferenceFailed"
    Public Const Excel_Renamer_EnumerateFailed As String = "Excel_Renamer_EnumerateFailed"
    Public Const Excel_Renamer_FolderNoSupportedFiles As String = "Excel_Renamer_FolderNoSupportedFiles"
    Public Const Excel_Renamer_ProgressTitle As String = "Excel_Renamer_ProgressTitle"
    Public Const Excel_Renamer_ProgressRenamingFiles As String = "Excel_Renamer_ProgressRenamingFiles"
    Public Const Excel_Renamer_ProgressReading As String = "Excel_Renamer_ProgressReading"
    Public Const Excel_Renamer_ProgressRenaming As String = "Excel_Renamer_ProgressRenaming"
    Public Const Excel_Renamer_ErrReadFailed As String = "Excel_Renamer_ErrReadFailed"
    Public Const Excel_Renamer_ErrEmptyContent As String = "Excel_Renamer_ErrEmptyContent"
    Public Const Excel_Renamer_ErrAiService As String = "Excel_Renamer_ErrAiService"
    Public Const Excel_Renamer_ErrEmptyName As String = "Excel_Renamer_ErrEmptyName"
    Public Const Excel_Renamer_ErrSanitizedEmpty As String = "Excel_Renamer_ErrSanitizedEmpty"
    Public Const Excel_Renamer_ErrRenameFailed As String = "Excel_Renamer_ErrRenameFailed"
    ''' <summary>
    ''' Summary keys for processed, renamed and aborted counts, mappings and errors.
    ''' </summary>
    Public Const Excel_Renamer_SummaryProcessed As String = "Excel_Renamer_SummaryProcessed"
    Public Const Excel_Renamer_SummaryRenamed As String = "Excel_Renamer_SummaryRenamed"
    Public Const Excel_Renamer_SummaryAborted As String = "Excel_Renamer_SummaryAborted"
    Public Const Excel_Renamer_SummaryMappings As String = "Excel_Renamer_SummaryMappings"
    Public Const Excel_Renamer_SummaryErrors As String = "Excel_Renamer_SummaryErrors"
    Public Const Excel_Renamer_ResultsHeader As String = "Excel_Renamer_ResultsHeader"
    Public Const Excel_Renamer_CompletedClipboard As String = "Excel_Renamer_CompletedClipboard"
    Public Const Excel_Renamer_Completed As String = "Excel_Renamer_Completed"
    Public Const Excel_Renamer_Failed As String = "Excel_Renamer_Failed"
    ''' <summary>
    ''' Dialog keys for the renamer, from folder choice to the confirm step.
    ''' </summary>
    Public Const Excel_Renamer_DialogTitle As String = "Excel_Renamer_DialogTitle"
    Public Const Excel_Renamer_HeaderTitle As String = "Excel_Renamer_HeaderTitle"
    Public Const Excel_Renamer_LblFolder As String = "Excel_Renamer_LblFolder"
    Public Const Excel_Renamer_BtnBrowse As String = "Excel_Renamer_BtnBrowse"
    Public Const Excel_Renamer_NoFolderSelected As String = "Excel_Renamer_NoFolderSelected"
    Public Const Excel_Renamer_NoSupportedFilesInFolder As String = "Excel_Renamer_NoSupportedFilesInFolder"
    Public Const Excel_Renamer_SupportedFilesFound As String = "Excel_Renamer_SupportedFilesFound"
    Public Const Excel_Renamer_SelectFolderPrompt As String = "Excel_Renamer_SelectFolderPrompt"
    Public Const Excel_Renamer_LblInstruction As String = "Excel_Renamer_LblInstruction"
    Public Const Excel_Renamer_InstructionHint As String = "Excel_Renamer_InstructionHint"
    Public Const Excel_Renamer_LblPreset As String = "Excel_Renamer_LblPreset"
    Public Const Excel_Renamer_NoLibraryConfigured As String = "Excel_Renamer_NoLibraryConfigured"
    Public Const Excel_Renamer_LblOutputLanguage As String = "Excel_Renamer_LblOutputLanguage"
    Public Const Excel_Renamer_ChkReference As String = "Excel_Renamer_ChkReference"
    Public Const Excel_Renamer_ChkOcr As String = "Excel_Renamer_ChkOcr"
    Public Const Excel_Renamer_WarningInPlace As String = "Excel_Renamer_WarningInPlace"
    Public Const Excel_Renamer_BtnRename As String = "Excel_Renamer_BtnRename"
    Public Const Excel_Renamer_BtnEditLibrary As String = "Excel_Renamer_BtnEditLibrary"
    ''' <summary>
    ''' Val keys name each required input that is checked before renaming.
    ''' </summary>
    Public Const Excel_Renamer_ValChooseFolder As String = "Excel_Renamer_ValChooseFolder"
    Public Const Excel_Renamer_ValEnterInstruction As String = "Excel_Renamer_ValEnterInstruction"
    Public Const Excel_Renamer_ValEnterLanguage As String = "Excel_Renamer_ValEnterLanguage"
    Public Const Excel_Renamer_ValNoSupportedFiles As String = "Excel_Renamer_ValNoSupportedFiles"
    Public Const Excel_Renamer_ConfirmRename As String = "Excel_Renamer_ConfirmRename"
#End Region

#Region "Excel.Renamer.vb new keys from LocLK"
    ''' <summary>
    ''' Local library keys for the renamer: title, changed and error.
    ''' </summary>
    Public Const Excel_Renamer_LocalLibraryTitle As String = "Excel_Renamer_LocalLibraryTitle"
    Public Const Excel_Renamer_LocalLibraryChanged As String = "Excel_Renamer_LocalLibraryChanged"
    Public Const Excel_Renamer_LocalLibraryError As String = "Excel_Renamer_LocalLibraryError"
#End Region

#Region "Word.Files.vb bare strings"

    Public Const Word_Files_DialogFilter As String = "Word_Files_DialogFilter" ' shared with Word.autoComments.vb

#End Region

#Region "Word.Files.vb new keys from LocLK"

#End Region

#Region "Word.NerAnonymize.vb new keys from LocLK"


#End Region

#Region "Word.Processing.vb bare strings"


#End Region

#Region "Word.Processing.vb new keys from LocLK"


#End Region

#Region "Word.ContextSearch.vb bare strings"


#End Region


#Region "Word.ContextSearch.vb new keys from LocLK"

#End Region


#Region "Word.Comment.vb bare strings"


#End Region


#Region "Word.Comment.vb new keys from LocLK"


#End Region


#Region "Word.Pane.vb bare strings"


#End Region

#Region "Word.Pane.vb new keys from LocLK"


#End Region


#Region "Word.Translate and Correct files.vb bare strings"


#End Region

#Region "Word.Translate and Correct files.vb new keys from LocLK"


#End Region

#Region "DragDrop bare strings"

    ''' <summary>
    ''' DefaultFilter sits beside per-host supported-format keys for Excel and Word.
    ''' </summary>
    Public Const DragDrop_DefaultFilter As String = "DragDrop_DefaultFilter"

    Public Const DragDrop_SupportedFormatsExcel As String = "DragDrop_SupportedFormatsExcel"
    Public Const DragDrop_SupportedFormatsWord As String = "DragDrop_SupportedFormatsWord"

#End Region


#Region "Excel.Files.vb bare strings"


#End Region


#Region "Common.vb bare strings"

    ''' <summary>
    ''' Excel_Common_FullDetailsSavedTo carries an Excel_Common_ prefix, unlike the Common_ keys.
    ''' </summary>
    Public Const Excel_Common_FullDetailsSavedTo As String = "Excel_Common_FullDetailsSavedTo"


#End Region


#Region "Common.vb new keys from LocLK"


#End Region


#Region "Word.Redactions.vb bare strings"


#End Region

#Region "Word.Redactions.vb new keys from LocLK"


#End Region

#Region "Excel.Csv.vb new keys from LocLK"


#End Region


#Region "Word.Conversion.vb new keys from LocLK"


#End Region

#Region "Word.Helpers.Convert.vb new keys from LocLK"


#End Region


#Region "Word.Cmd.vb bare strings"

    ' Cmd_ErrorOccurred / Cmd_EmailsToBeIncluded are defined in the commands block above (shared)

    Public Const Cmd_CheckIIContinueAfterImport As String = "Cmd_CheckIIContinueAfterImport"

#End Region


#Region "Word.Cmd.vb new keys from LocLK"

    ''' <summary>
    ''' Redaction instruction keys offer a local or central edit, a create failure, and an editor
    ''' title.
    ''' </summary>
    Public Const Cmd_RedactionEditLocalOrCentral As String = "Cmd_RedactionEditLocalOrCentral"
    Public Const Cmd_RedactionLocal As String = "Cmd_RedactionLocal"
    Public Const Cmd_RedactionCentral As String = "Cmd_RedactionCentral"
    Public Const Cmd_RedactionCreateFailed As String = "Cmd_RedactionCreateFailed"
    Public Const Cmd_RedactionEditorTitle As String = "Cmd_RedactionEditorTitle"

    ''' <summary>
    ''' Anonymizing without markup has its own key and a continue-with-markup choice.
    ''' </summary>
    Public Const Cmd_AnonNoMarkup As String = "Cmd_AnonNoMarkup"
    Public Const Cmd_ContinueWithMarkup As String = "Cmd_ContinueWithMarkup"


    Public Const Cmd_SwitchPartyNoMarkup As String = "Cmd_SwitchPartyNoMarkup"

    ''' <summary>
    ''' Word's DefineMyStyle keys parallel Cmd_DefineMyStyleIntroOutlook and
    ''' Cmd_DefineMyStyleAnalysis, with a no-sample case.
    ''' </summary>
    Public Const Cmd_DefineMyStyleIntroWord As String = "Cmd_DefineMyStyleIntroWord"
    Public Const Cmd_MyStyleNoSample As String = "Cmd_MyStyleNoSample"
    Public Const Cmd_DefineMyStyleAnalysisWord As String = "Cmd_DefineMyStyleAnalysisWord"



    ''' <summary>
    ''' Anonymization type keys offer file-based or prompt-based choices, then result and
    ''' configuration keys.
    ''' </summary>
    Public Const Cmd_AnonTypeQuestion As String = "Cmd_AnonTypeQuestion"
    Public Const Cmd_AnonTypeFileBased As String = "Cmd_AnonTypeFileBased"
    Public Const Cmd_AnonTypePrompt As String = "Cmd_AnonTypePrompt"
    Public Const Cmd_AnonEntitiesHeading As String = "Cmd_AnonEntitiesHeading"
    Public Const Cmd_AnonResultIntro As String = "Cmd_AnonResultIntro"
    Public Const Cmd_AnonResultCaution As String = "Cmd_AnonResultCaution"
    Public Const Cmd_AnonNotConfigured As String = "Cmd_AnonNotConfigured"

    ' ReadDocument

    Public Const Cmd_StatusReadingDocument As String = "Cmd_StatusReadingDocument"
    ''' <summary>
    ''' Reading-status keys for the document and other documents, matching Cmd_StatusReadingEmail
    ''' and Cmd_StatusReadingSelection.
    ''' </summary>
    Public Const Cmd_StatusReadingOtherDocs As String = "Cmd_StatusReadingOtherDocs"

    ' Preview
    Public Const Cmd_Preview_AddComment As String = "Cmd_Preview_AddComment"
    ''' <summary>
    ''' Comment preview keys continue the Cmd_Preview_ family from the Functions Cmd.vb region.
    ''' </summary>
    Public Const Cmd_Preview_ModifyComment As String = "Cmd_Preview_ModifyComment"
    Public Const Cmd_Preview_DeleteComment As String = "Cmd_Preview_DeleteComment"
    Public Const Cmd_Preview_ReplyToComment As String = "Cmd_Preview_ReplyToComment"
    Public Const Cmd_Preview_AnchoredTo As String = "Cmd_Preview_AnchoredTo"
    Public Const Cmd_Preview_AnchoredToSelection As String = "Cmd_Preview_AnchoredToSelection"
    Public Const Cmd_Preview_CommentId As String = "Cmd_Preview_CommentId"

#End Region

#Region "Discussion keys"

    ' persistence

    Public Const Discuss_Msg_KnowledgePersisted As String = "Discuss_Msg_KnowledgePersisted"
    ''' <summary>
    ''' Persistence keys cover saving, deleting and restoring knowledge, with separate file and
    ''' folder restore texts.
    ''' </summary>
    Public Const Discuss_Msg_PersistFailed As String = "Discuss_Msg_PersistFailed"
    Public Const Discuss_Msg_NoKnowledgeToPersist As String = "Discuss_Msg_NoKnowledgeToPersist"
    Public Const Discuss_Ask_DeletePersisted As String = "Discuss_Ask_DeletePersisted"
    Public Const Discuss_Btn_YesDelete As String = "Discuss_Btn_YesDelete"
    Public Const Discuss_Btn_NoKeepIt As String = "Discuss_Btn_NoKeepIt"
    Public Const Discuss_Msg_PersistedFileDeleted As String = "Discuss_Msg_PersistedFileDeleted"
    Public Const Discuss_Msg_DeletePersistedFailed As String = "Discuss_Msg_DeletePersistedFailed"
    Public Const Discuss_Msg_PersistSettingError As String = "Discuss_Msg_PersistSettingError"
    Public Const Discuss_Tip_CurrentlyStoredIn As String = "Discuss_Tip_CurrentlyStoredIn"
    Public Const Discuss_PersistedKnowledgeLabel As String = "Discuss_PersistedKnowledgeLabel"
    Public Const Discuss_Msg_KnowledgeRestoredPersisted As String = "Discuss_Msg_KnowledgeRestoredPersisted"
    Public Const Discuss_Msg_RestorePersistedFailed As String = "Discuss_Msg_RestorePersistedFailed"
    Public Const Discuss_Msg_KnowledgeRestoredFile As String = "Discuss_Msg_KnowledgeRestoredFile"
    Public Const Discuss_Msg_NoSupportedFilesSavedDir As String = "Discuss_Msg_NoSupportedFilesSavedDir"
    Public Const Discuss_Msg_KnowledgeRestoredDir As String = "Discuss_Msg_KnowledgeRestoredDir"
    Public Const Discuss_Msg_DirLoadFailed As String = "Discuss_Msg_DirLoadFailed"
    Public Const Discuss_Msg_RestoreError As String = "Discuss_Msg_RestoreError"

    ''' <summary>
    ''' Persona keys cover loading, choosing, and editing local personas.
    ''' </summary>
    Public Const Discuss_Msg_NoPersonasLoaded As String = "Discuss_Msg_NoPersonasLoaded"
    Public Const Discuss_Msg_PersonaPathNotFile As String = "Discuss_Msg_PersonaPathNotFile"
    Public Const Discuss_Msg_PersonaFileError As String = "Discuss_Msg_PersonaFileError"
    Public Const Discuss_Msg_NoPersonasConfigured As String = "Discuss_Msg_NoPersonasConfigured"
    Public Const Discuss_Btn_EditLocalPersonas As String = "Discuss_Btn_EditLocalPersonas"
    Public Const Discuss_SelectPersonaPrompt As String = "Discuss_SelectPersonaPrompt"
    Public Const Discuss_SelectPersonaTitle As String = "Discuss_SelectPersonaTitle"
    Public Const Discuss_Msg_PersonaChanged As String = "Discuss_Msg_PersonaChanged"
    Public Const Discuss_Msg_LocalPersonaPathNotConfigured As String = "Discuss_Msg_LocalPersonaPathNotConfigured"
    Public Const Discuss_Msg_CannotCreateFile As String = "Discuss_Msg_CannotCreateFile"
    Public Const Discuss_EditLocalPersonasTitle As String = "Discuss_EditLocalPersonasTitle"
    Public Const Discuss_Msg_LocalPersonasReloaded As String = "Discuss_Msg_LocalPersonasReloaded"
    Public Const Discuss_Msg_MissionFileError As String = "Discuss_Msg_MissionFileError"

    ''' <summary>
    ''' Mission keys include a NoMission option next to the library choices.
    ''' </summary>
    Public Const Discuss_Msg_NoPersonaLibrary As String = "Discuss_Msg_NoPersonaLibrary"
    Public Const Discuss_NoMission As String = "Discuss_NoMission"
    Public Const Discuss_EditMissionLibrary As String = "Discuss_EditMissionLibrary"
    Public Const Discuss_SelectMissionPrompt As String = "Discuss_SelectMissionPrompt"
    Public Const Discuss_SelectMissionTitle As String = "Discuss_SelectMissionTitle"
    Public Const Discuss_Msg_MissionCleared As String = "Discuss_Msg_MissionCleared"
    Public Const Discuss_EditMissionsReloadTitle As String = "Discuss_EditMissionsReloadTitle"
    Public Const Discuss_Msg_MissionSet As String = "Discuss_Msg_MissionSet"


    ' LoadKnowledge
    Public Const Discuss_DragDropLabel As String = "Discuss_DragDropLabel"
    ''' <summary>
    ''' LoadKnowledge keys cover deletion and path and file-count checks.
    ''' </summary>
    Public Const Discuss_Ask_DeleteKnowledge As String = "Discuss_Ask_DeleteKnowledge"
    Public Const Discuss_Btn_YesDeleteKnowledge As String = "Discuss_Btn_YesDeleteKnowledge"
    Public Const Discuss_Msg_KnowledgeDeleted As String = "Discuss_Msg_KnowledgeDeleted" ' reuse Common "Information"
    Public Const Discuss_Msg_PathNotExist As String = "Discuss_Msg_PathNotExist"
    Public Const Discuss_Ask_TooManyFiles As String = "Discuss_Ask_TooManyFiles"
    Public Const Discuss_Ask_ConfirmFileCount As String = "Discuss_Ask_ConfirmFileCount"
    Public Const Discuss_Msg_NoSupportedFilesInDir As String = "Discuss_Msg_NoSupportedFilesInDir"

    ' OCR prompt
    Public Const Discuss_Ask_EnableOcr As String = "Discuss_Ask_EnableOcr"
    ''' <summary>
    ''' The OCR question has its own yes and no keys.
    ''' </summary>
    Public Const Discuss_Btn_YesEnableOcr As String = "Discuss_Btn_YesEnableOcr"
    Public Const Discuss_Btn_NoSkipOcr As String = "Discuss_Btn_NoSkipOcr"

    ' Summary of loaded files
    Public Const Discuss_Summary_Header As String = "Discuss_Summary_Header"
    ''' <summary>
    ''' Summary keys pair a heading with an Item key for the loaded, failed and ignored lists.
    ''' </summary>
    Public Const Discuss_Summary_Loaded As String = "Discuss_Summary_Loaded"
    Public Const Discuss_Summary_LoadedItem As String = "Discuss_Summary_LoadedItem"
    Public Const Discuss_Summary_TotalChars As String = "Discuss_Summary_TotalChars"
    Public Const Discuss_Summary_Failed As String = "Discuss_Summary_Failed"
    Public Const Discuss_Summary_Item As String = "Discuss_Summary_Item"
    Public Const Discuss_Summary_PdfWarning As String = "Discuss_Summary_PdfWarning"
    Public Const Discuss_Summary_PdfNote As String = "Discuss_Summary_PdfNote"
    Public Const Discuss_Summary_Ignored As String = "Discuss_Summary_Ignored"
    Public Const Discuss_Summary_IgnoredItem As String = "Discuss_Summary_IgnoredItem"

    ' Proceed confirmation
    Public Const Discuss_Ask_UseKnowledge As String = "Discuss_Ask_UseKnowledge"
    ''' <summary>
    ''' The proceed question offers proceeding or retrying.
    ''' </summary>
    Public Const Discuss_Btn_YesProceed As String = "Discuss_Btn_YesProceed"
    Public Const Discuss_Btn_NoRetry As String = "Discuss_Btn_NoRetry"

    ' Outcomes
    Public Const Discuss_Msg_LoadFailedOrEmpty As String = "Discuss_Msg_LoadFailedOrEmpty"
    ''' <summary>
    ''' Outcome keys separate a load with and without successful persistence.
    ''' </summary>
    Public Const Discuss_Msg_KnowledgeLoadedPersisted As String = "Discuss_Msg_KnowledgeLoadedPersisted"
    Public Const Discuss_Msg_KnowledgeLoadedPersistFailed As String = "Discuss_Msg_KnowledgeLoadedPersistFailed"
    Public Const Discuss_Msg_KnowledgeLoaded As String = "Discuss_Msg_KnowledgeLoaded"
    Public Const Discuss_Msg_LoadKnowledgeError As String = "Discuss_Msg_LoadKnowledgeError"
    Public Const Discuss_Msg_FileLoadError As String = "Discuss_Msg_FileLoadError"

    ' ExportChat
    Public Const Discuss_Msg_NoConversationToExport As String = "Discuss_Msg_NoConversationToExport" ' reuse Common "Information"
    ''' <summary>
    ''' Export keys cover Word being unavailable, metadata lines and speaker names.
    ''' </summary>
    Public Const Discuss_Msg_WordNotAvailable As String = "Discuss_Msg_WordNotAvailable"
    Public Const Discuss_Export_Title As String = "Discuss_Export_Title"
    Public Const Discuss_Export_Exported As String = "Discuss_Export_Exported"
    Public Const Discuss_Meta_Mission As String = "Discuss_Meta_Mission"
    Public Const Discuss_Meta_Knowledge As String = "Discuss_Meta_Knowledge"
    Public Const Discuss_Export_You As String = "Discuss_Export_You"
    Public Const Discuss_Export_Autoresponder As String = "Discuss_Export_Autoresponder"
    Public Const Discuss_Msg_ChatExported As String = "Discuss_Msg_ChatExported"
    Public Const Discuss_Msg_ExportError As String = "Discuss_Msg_ExportError"

    ' dialog welcome and session info
    Public Const Discuss_Msg_WelcomeFailed As String = "Discuss_Msg_WelcomeFailed"
    ''' <summary>
    ''' Session keys name the persona and the none cases for mission and knowledge.
    ''' </summary>
    Public Const Discuss_Session_Persona As String = "Discuss_Session_Persona"
    Public Const Discuss_Session_MissionNone As String = "Discuss_Session_MissionNone"
    Public Const Discuss_Session_KnowledgeNone As String = "Discuss_Session_KnowledgeNone"
    Public Const Discuss_Msg_ChatError As String = "Discuss_Msg_ChatError"
    Public Const Discuss_Thinking As String = "Discuss_Thinking"

    ' autorespond
    Public Const Discuss_Msg_AutorespondBlockedBySortOut As String = "Discuss_Msg_AutorespondBlockedBySortOut"
    ''' <summary>
    ''' Autorespond keys cover blocking conditions, configuration, progress per round and stop
    ''' reasons.
    ''' </summary>
    Public Const Discuss_Msg_AutorespondBlockedByResponse As String = "Discuss_Msg_AutorespondBlockedByResponse"
    Public Const Discuss_Msg_NoPersonasConfiguredShort As String = "Discuss_Msg_NoPersonasConfiguredShort"
    Public Const Discuss_Param_ResponderPersona As String = "Discuss_Param_ResponderPersona"
    Public Const Discuss_Param_ResponderMission As String = "Discuss_Param_ResponderMission"
    Public Const Discuss_Param_MaxRounds As String = "Discuss_Param_MaxRounds"
    Public Const Discuss_Param_BreakOff As String = "Discuss_Param_BreakOff"
    Public Const Discuss_Btn_EditMissions As String = "Discuss_Btn_EditMissions"
    Public Const Discuss_EditMissionsTitle As String = "Discuss_EditMissionsTitle"
    Public Const Discuss_ConfigAutorespondPrompt As String = "Discuss_ConfigAutorespondPrompt"
    Public Const Discuss_ConfigAutorespondTitle As String = "Discuss_ConfigAutorespondTitle"
    Public Const Discuss_Progress_AutorespondTitle As String = "Discuss_Progress_AutorespondTitle"
    Public Const Discuss_Progress_Responding As String = "Discuss_Progress_Responding"
    Public Const Discuss_Msg_AutorespondStarted As String = "Discuss_Msg_AutorespondStarted"
    Public Const Discuss_Msg_AutorespondUpToRounds As String = "Discuss_Msg_AutorespondUpToRounds"
    Public Const Discuss_Progress_Round As String = "Discuss_Progress_Round"
    Public Const Discuss_Msg_AutorespondCancelled As String = "Discuss_Msg_AutorespondCancelled"
    Public Const Discuss_Msg_AutorespondStopped As String = "Discuss_Msg_AutorespondStopped"
    Public Const Discuss_Msg_AutorespondMaxReached As String = "Discuss_Msg_AutorespondMaxReached"
    Public Const Discuss_Msg_AutorespondError As String = "Discuss_Msg_AutorespondError"

    ' sort it out
    Public Const Discuss_Msg_SortOutBlockedByAuto As String = "Discuss_Msg_SortOutBlockedByAuto"
    ''' <summary>
    ''' Sort-it-out keys cover blocking, mission reuse or generation, round count, progress and an
    ''' optional summary.
    ''' </summary>
    Public Const Discuss_Msg_SortOutAlreadyRunning As String = "Discuss_Msg_SortOutAlreadyRunning"
    Public Const Discuss_Msg_SortOutBlockedByResponse As String = "Discuss_Msg_SortOutBlockedByResponse"
    Public Const Discuss_SortOut_InstructionPrompt As String = "Discuss_SortOut_InstructionPrompt"
    Public Const Discuss_SortOut_InstructionTitle As String = "Discuss_SortOut_InstructionTitle"
    Public Const Discuss_SortOut_AskReuse As String = "Discuss_SortOut_AskReuse"
    Public Const Discuss_Btn_YesReuse As String = "Discuss_Btn_YesReuse"
    Public Const Discuss_Btn_NoGenerateNew As String = "Discuss_Btn_NoGenerateNew"
    Public Const Discuss_Msg_ReusingMissions As String = "Discuss_Msg_ReusingMissions"
    Public Const Discuss_SortOut_AskAbort As String = "Discuss_SortOut_AskAbort"
    Public Const Discuss_Btn_NoSelectManually As String = "Discuss_Btn_NoSelectManually"
    Public Const Discuss_SortOut_ConfirmMissions As String = "Discuss_SortOut_ConfirmMissions"
    Public Const Discuss_Msg_MissionsGenerated As String = "Discuss_Msg_MissionsGenerated"
    Public Const Discuss_Msg_MissionGenFailed As String = "Discuss_Msg_MissionGenFailed"

    Public Const Discuss_SortOut_SelectMainMission As String = "Discuss_SortOut_SelectMainMission"
    Public Const Discuss_SortOut_SelectResponderMission As String = "Discuss_SortOut_SelectResponderMission"
    Public Const Discuss_SortOut_RoundsPrompt As String = "Discuss_SortOut_RoundsPrompt"
    Public Const Discuss_SortOut_RoundsTitle As String = "Discuss_SortOut_RoundsTitle"
    Public Const Discuss_Msg_MissionGenError As String = "Discuss_Msg_MissionGenError"
    Public Const Discuss_Progress_SortOutTitle As String = "Discuss_Progress_SortOutTitle"
    Public Const Discuss_Progress_DiscussionInProgress As String = "Discuss_Progress_DiscussionInProgress"
    Public Const Discuss_Progress_StartingDiscussion As String = "Discuss_Progress_StartingDiscussion"
    Public Const Discuss_Msg_SortOutStarted As String = "Discuss_Msg_SortOutStarted"
    Public Const Discuss_Msg_SortOutCancelled As String = "Discuss_Msg_SortOutCancelled"
    Public Const Discuss_Msg_SortOutCompletedEnd As String = "Discuss_Msg_SortOutCompletedEnd"
    Public Const Discuss_Msg_SortOutMaxReached As String = "Discuss_Msg_SortOutMaxReached"
    Public Const Discuss_Msg_SortOutError As String = "Discuss_Msg_SortOutError"
    Public Const Discuss_Ask_Summary As String = "Discuss_Ask_Summary"
    Public Const Discuss_Btn_YesSummarize As String = "Discuss_Btn_YesSummarize"
    Public Const Discuss_Msg_NoSummary As String = "Discuss_Msg_NoSummary"
    Public Const Discuss_Msg_SummaryError As String = "Discuss_Msg_SummaryError"
    Public Const Discuss_SummaryTitle As String = "Discuss_SummaryTitle"

#End Region

#Region "Classes Common"


    ''' <summary>
    ''' These NER keys share the region name Classes Common with an earlier region. Region names do
    ''' not need to be unique.
    ''' </summary>
    Public Const Cmd_NerEntityMapping As String = "Cmd_NerEntityMapping"

    ' ExtractPatterns NoPatterns result
    Public Const Cmd_NerResultIntro As String = "Cmd_NerResultIntro"
    Public Const Cmd_NerResultCaution As String = "Cmd_NerResultCaution"


#End Region

#Region "Common Buttons"
    ''' <summary>
    ''' Button keys use a Yes or No prefix with the action after it, so a pair of answers reads as
    ''' one choice.
    ''' </summary>
    Public Const Common_Btn_Abort As String = "Common_Btn_Abort"
    Public Const Common_Btn_NoAbort As String = "Common_Btn_NoAbort"
    Public Const Common_Btn_NoCancel As String = "Common_Btn_NoCancel"
    Public Const Common_Btn_NoSkip As String = "Common_Btn_NoSkip"
    Public Const Common_Btn_NoTopDirOnly As String = "Common_Btn_NoTopDirOnly"
    Public Const Common_Btn_YesContinue As String = "Common_Btn_YesContinue"
    Public Const Common_Btn_YesSubdirs As String = "Common_Btn_YesSubdirs"

    ''' <summary>
    ''' Progress and error keys. Word_Common_NoActiveDocument and Word_Files_DialogLabel keep their
    ''' own prefixes among the Common_ keys.
    ''' </summary>
    Public Const Common_Progress_Starting As String = "Common_Progress_Starting"
    Public Const Common_Progress_Initializing As String = "Common_Progress_Initializing"
    Public Const Common_Progress_AnalyzingText As String = "Common_Progress_AnalyzingText"
    Public Const Common_ErrorWithMessage As String = "Common_ErrorWithMessage"
    Public Const Common_UnexpectedError As String = "Common_UnexpectedError"
    Public Const Common_ShowPaneError As String = "Common_ShowPaneError"
    Public Const Common_InterpolateTemplateNothing As String = "Common_InterpolateTemplateNothing"
    Public Const Common_CannotCreateDirectory As String = "Common_CannotCreateDirectory"
    Public Const Common_FileNotFoundNamed As String = "Common_FileNotFoundNamed"
    Public Const Common_FileReadError As String = "Common_FileReadError"
    Public Const Common_PathDoesNotExist As String = "Common_PathDoesNotExist"
    Public Const Word_Common_NoActiveDocument As String = "Word_Common_NoActiveDocument"
    Public Const Word_Files_DialogLabel As String = "Word_Files_DialogLabel"
    Public Const Common_FileTypeNotSupported As String = "Common_FileTypeNotSupported"
    Public Const Common_FileNotFound As String = "Common_FileNotFound"
    Public Const Common_FileNotFoundOrPathEmpty As String = "Common_FileNotFoundOrPathEmpty"
    Public Const Common_ReadFileFailed As String = "Common_ReadFileFailed"
    Public Const Common_ReadRtfFailed As String = "Common_ReadRtfFailed"
    Public Const Common_ReadWordFailed As String = "Common_ReadWordFailed"
    Public Const Common_ReadPdfFailed As String = "Common_ReadPdfFailed"
    ''' <summary>
    ''' Title keys for error and timeout, followed by Common_Btn_YesAbort, declared apart from the
    ''' other button keys.
    ''' </summary>
    Public Const Common_TitleError As String = "Common_TitleError"
    Public Const Common_TitleTimeout As String = "Common_TitleTimeout"
    Public Const Common_Btn_YesAbort As String = "Common_Btn_YesAbort"
#End Region

#Region "Saml.vb new key"

    ' i18n: window title and timeout message of the SAML login window

    Public Const Saml_WindowTitle As String = "Saml_WindowTitle"
    ''' <summary>
    ''' SAML keys for an initialization failure and a timeout, beside the window title.
    ''' </summary>
    Public Const Saml_InitFailed As String = "Saml_InitFailed"
    Public Const Saml_TimedOut As String = "Saml_TimedOut"


#End Region

#Region "Updates.vb"

    ''' <summary>
    ''' Update keys separate an available update reported with the current version from one reported
    ''' without it.
    ''' </summary>
    Public Const Update_Caption As String = "Update_Caption"
    Public Const Update_AvailableWithCurrent As String = "Update_AvailableWithCurrent"
    Public Const Update_Available As String = "Update_Available"

    Public Const Update_LocalInstaller As String = "Update_LocalInstaller"
    Public Const Update_SplashUpdating As String = "Update_SplashUpdating"
    Public Const Update_SplashOpeningInstaller As String = "Update_SplashOpeningInstaller"

#End Region

#Region "WritingStyle keys (WritingStyleDialog)"

    ''' <summary>
    ''' WritingStyle_ keys cover the manager, buttons, validation, the character counters (normal
    ''' and over), and picker texts.
    ''' </summary>
    Public Const WritingStyle_ManagerTitle As String = "WritingStyle_ManagerTitle"
    Public Const WritingStyle_ManagerIntro As String = "WritingStyle_ManagerIntro"
    Public Const WritingStyle_ListHeader As String = "WritingStyle_ListHeader"
    Public Const WritingStyle_Lbl_Name As String = "WritingStyle_Lbl_Name"
    Public Const WritingStyle_Lbl_Description As String = "WritingStyle_Lbl_Description"
    Public Const WritingStyle_Lbl_Text As String = "WritingStyle_Lbl_Text"
    Public Const WritingStyle_Btn_New As String = "WritingStyle_Btn_New"
    Public Const WritingStyle_Btn_Save As String = "WritingStyle_Btn_Save"
    Public Const WritingStyle_Btn_Delete As String = "WritingStyle_Btn_Delete"
    Public Const WritingStyle_Btn_SetDefault As String = "WritingStyle_Btn_SetDefault"
    Public Const WritingStyle_Btn_CopyPreset As String = "WritingStyle_Btn_CopyPreset"
    Public Const WritingStyle_Btn_Close As String = "WritingStyle_Btn_Close"
    Public Const WritingStyle_Btn_Refresh As String = "WritingStyle_Btn_Refresh"
    Public Const WritingStyle_Btn_Manage As String = "WritingStyle_Btn_Manage"
    Public Const WritingStyle_Btn_SaveStyle As String = "WritingStyle_Btn_SaveStyle"
    Public Const WritingStyle_DefaultSuffix As String = "WritingStyle_DefaultSuffix"
    Public Const WritingStyle_PresetSuffix As String = "WritingStyle_PresetSuffix"
    Public Const WritingStyle_NewStyleName As String = "WritingStyle_NewStyleName"
    Public Const WritingStyle_LimitReached As String = "WritingStyle_LimitReached"
    Public Const WritingStyle_NameRequired As String = "WritingStyle_NameRequired"
    Public Const WritingStyle_TextRequired As String = "WritingStyle_TextRequired"
    Public Const WritingStyle_CharCount As String = "WritingStyle_CharCount"
    Public Const WritingStyle_CharCountOver As String = "WritingStyle_CharCountOver"
    Public Const WritingStyle_ConfirmDelete As String = "WritingStyle_ConfirmDelete"
    Public Const WritingStyle_PresetReadOnly As String = "WritingStyle_PresetReadOnly"
    Public Const WritingStyle_CacheOnly As String = "WritingStyle_CacheOnly"
    Public Const WritingStyle_LoadFailed As String = "WritingStyle_LoadFailed"
    Public Const WritingStyle_NoneYet As String = "WritingStyle_NoneYet"
    Public Const WritingStyle_PickerTitle As String = "WritingStyle_PickerTitle"
    Public Const WritingStyle_None As String = "WritingStyle_None"
    Public Const WritingStyle_SaveFailed As String = "WritingStyle_SaveFailed"
    Public Const WritingStyle_DeleteFailed As String = "WritingStyle_DeleteFailed"
    Public Const WritingStyle_DefineSaveQuestion As String = "WritingStyle_DefineSaveQuestion"
    Public Const WritingStyle_DefineSaved As String = "WritingStyle_DefineSaved"
    Public Const WritingStyle_NoMarkersEditPrompt As String = "WritingStyle_NoMarkersEditPrompt"
    Public Const WritingStyle_MakeDefaultYes As String = "WritingStyle_MakeDefaultYes"
    Public Const WritingStyle_MakeDefaultNo As String = "WritingStyle_MakeDefaultNo"
    Public Const WritingStyle_NamePrompt As String = "WritingStyle_NamePrompt"

#End Region

#Region "Authentication block"

    ''' <summary>
    ''' Common_Auth_DialogTitle is the only Common_Auth_ key.
    ''' </summary>
    Public Const Common_Auth_DialogTitle As String = "Common_Auth_DialogTitle"

    ' i18n: caption of the insert-formatted popup dialog

    Public Const Outlook_Processing_InsertFormattedTitle As String = "Outlook_Processing_InsertFormattedTitle"

#End Region

#End Region ' "I18N Keys"

End Class
