' Fills the English column of a shared key-to-language-to-text table with the user-facing texts of
' the Word, Excel and Outlook add-ins. These include ribbon labels and tips, dialog prompts,
' button captions, progress and status lines, error messages, file-dialog filters and format
' templates. A caller passes in the outer dictionary, and Register writes one value per key under
' the language code "en" through a small local helper. Other languages can live in the same inner
' dictionaries. Many values are templates with numbered slots such as {0}, or fragments with
' leading or trailing spaces that are joined to other entries. Their slot order and spacing must
' match the code that fills them, while the MARK comments only group keys by feature.
Partial Friend Class StringsEN

    ''' <summary>
    ''' Writes the English text for each key into strings(key)("en"), one key at a time. The outer
    ''' dictionary is only read here: strings(key) uses the indexer getter, which throws
    ''' KeyNotFoundException for a key whose inner dictionary the caller has not already created,
    ''' and a Nothing inner dictionary or a Nothing argument gives a NullReferenceException on the
    ''' first add. The inner write uses the indexer setter, so it adds or overwrites. Running
    ''' Register twice leaves the same result, and a key listed twice ends with the later text.
    ''' </summary>
    Public Shared Sub Register(strings As Dictionary(Of String, Dictionary(Of String, String)))
        ' Captured by the lambda below, so every entry from this method lands under the same inner
        ' key; values that other languages keep in the same inner dictionaries are not touched.
        Dim lang As String = "en"

        ' Local helper that keeps each registration to a single call. It closes over both strings
        ' and lang, so the calls below can come in any order; only a repeated key depends on
        ' order, because the last call wins.
        Dim add As Action(Of String, String) = Sub(key As String, value As String)
                                                   strings(key)(lang) = value
                                               End Sub

        ' MARK: Common strings (1st letter to be upper case):
        add("Common_SignIn", "Sign" & Chr(160) & "In")
        ' Like Common_SignIn just above, the two words are joined by Chr(160) instead of a normal
        ' space. In the usual Windows code pages that character is a no-break space, so a narrow
        ' button keeps "Sign Out" on one line. Common_SignInOut below uses ordinary spaces and may
        ' wrap.
        add("Common_SignOut", "Sign" & Chr(160) & "Out")
        add("Common_SignInOut", "Sign In / Out")
        add("Common_OK", "OK")
        add("Common_Cancel", "Cancel")
        add("Common_Close", "Close")
        add("Common_Clear", "Clear")
        add("Common_Copy", "Copy")
        add("Common_Send", "Send")
        add("Common_Save", "Save")
        ' Written as a space and three separate dots, while Common_Loading below uses the single
        ' ellipsis character. Both styles occur throughout this table, so copy the exact
        ' characters of a label when another part of the code has to match it.
        add("Common_Browse", "Browse ...")
        add("Common_Error", "Error")
        add("Common_Loading", "Loading…")  ' [ellipsis character]
        add("Common_Warning", "Warning")
        add("Common_Info", "Information")
        add("Common_Yes", "Yes")
        add("Common_No", "No")
        ' The parentheses are part of the value, so this reads as a marker in place of a missing
        ' value rather than as a sentence.
        add("Common_NotDefined", "(not defined)")
        add("Common_Create", "Create")
        add("Common_Delete", "Delete")
        add("Common_Rename", "Rename")
        add("Common_Move", "Move")
        add("Common_NewFolder", "New folder")
        ' Move-chat-to-folder picker.
        add("Chat_MoveSessionTitle", "Move chat to folder")
        add("Chat_OutOfFolder", "Out of folder")
        ' Chat-side drawer + dock affordances.
        add("Drawer_MyPrompts", "My Prompts")
        add("Drawer_AudioRecordings", "Audio Recordings")
        add("Drawer_Undock", "Undock")
        add("Drawer_Dock", "Dock")
        ' Detach of a whole pane to a separate Office window.
        add("Drawer_Detach", "Separate window")
        add("Drawer_Reattach", "Back to the sidebar")
        ' {0} is the error; {1} is used twice to put a blank line before the hint.
        add("WebPane_InitFailed", "This pane could not start its web view: {0}{1}{1}Please ensure the WebView2 Runtime is installed.")
        ' Inline audio-recordings picker sheet (transcribe → insert at cursor).
        add("Drawer_AudioRecordings_PickerTitle", "Audio Recordings")
        ' The words "Audio Recordings" appear under three keys here (Drawer_AudioRecordings, the
        ' picker title just above and Recordings_Title below). Each key is its own entry, so
        ' editing one caption leaves the other two as they are.
        add("Drawer_AudioRecordings_Empty", "No recordings yet.")
        add("Drawer_AudioRecordings_Use", "Use in chat")
        ' Ends in the single ellipsis character, matching the other in-progress labels of this
        ' drawer.
        add("Drawer_AudioRecordings_Transcribing", "Transcribing…")
        add("Drawer_AudioRecordings_Failed", "Transcription failed.")
        ' Audio Recordings sub-view (inside the drawer).
        add("Recordings_Title", "Audio Recordings")
        add("Recordings_Back", "Back")
        add("Recordings_Loading", "Loading recordings…")
        add("Recordings_EmptyTitle", "No audio recordings yet")
        add("Recordings_EmptyHint", "Use the Dictate button on the ribbon to record one.")
        ' The value ends in a colon and a space because it is a prefix: whatever reason text is
        ' joined directly after it reads as the cause, for example "Couldn't load recordings:
        ' timeout".
        add("Recordings_ErrorPrefix", "Couldn't load recordings: ")
        add("Recordings_RenameTitle", "Rename recording")
        ' Two sentences in one value. The second one tells the user the deletion is final, so it
        ' must stay true if recordings are ever kept after deletion.
        add("Recordings_DeleteConfirm", "Delete this recording? It will be permanently removed.")
        ' Send-to mode + destination chips + sheet CTA.
        add("Recordings_ModeAsAudio", "Send as audio")
        add("Recordings_ModeTranscribe", "Transcribe to text")
        ' The two destination chips, current chat and new chat, are a pair. A third destination
        ' would need its own key here.
        add("Recordings_DestCurrent", "Current chat")
        add("Recordings_DestNew", "New chat")
        add("Recordings_Send", "Send")
        ' Same text as Common_Cancel, but a separate key, so this sheet can be worded differently
        ' in another language without affecting the common button.
        add("Recordings_Cancel", "Cancel")
        ' Recording sheet status pill.
        add("RecordSheet_Recording", "Recording")
        add("RecordSheet_Paused", "Paused")
        ' The recording sheet has its own Stop and Cancel keys, separate from Audio_StopSave and
        ' Audio_Cancel in the Audio recordings section further down.
        add("RecordSheet_Stop", "Stop")
        add("RecordSheet_Cancel", "Cancel")
        ' Chat-side prompts picker rendered inside the chat composer's drawer.
        add("Drawer_MyPrompts_PickerTitle", "My Prompts")
        add("Drawer_MyPrompts_SearchPlaceholder", "Search prompts…")  ' ellipsis
        ' The empty-state text sends the user to the web app to create prompts; Prompts_EmptyState
        ' below says the same for the library page, so both wordings should be changed together.
        add("Drawer_MyPrompts_Empty", "No prompts yet. Create one in the Syravio AI Assistant web app.")
        add("Drawer_MyPrompts_Loading", "Loading prompts…")  ' ellipsis
        add("Drawer_MyPrompts_ErrorPrefix", "Couldn't load prompts: ")  ' colon ': '

        ' MARK: Prompts Library Page strings

        add("Prompts_LibrarySubtitle", "Save your favorite prompts and share your best ones with your colleagues")
        add("Prompts_AllFoldersAndPrompts", "All folders & prompts")
        add("Prompts_AddFolder", "Add folder")
        add("Prompts_AddPrompt", "Add prompt")
        add("Prompts_EditPromptTitle", "Edit Prompt")
        add("Prompts_AddPromptTitle", "Add Prompt")
        add("Prompts_FieldFolder", "Folder")
        add("Prompts_FolderNone", "No folder")
        add("Prompts_FieldName", "Prompt Name")
        add("Prompts_HintName", "Enter prompt name")
        add("Prompts_FieldDescription", "Description")
        add("Prompts_HintDescription", "Optional description")
        add("Prompts_FieldTemplate", "Template Text")
        ' The doubled braces are literal text in this table. If the value is ever passed to
        ' String.Format, each {{ and }} becomes a single brace and the hint shows {variables}; if
        ' it is shown as stored, both braces appear. The same applies to Prompts_HelperTemplate on
        ' the next line.
        add("Prompts_HintTemplate", "Enter template with {{variables}}")
        add("Prompts_HelperTemplate", "Use {{variableName}} for dynamic variables")
        add("Prompts_FieldTags", "Tags")
        ' Tells the user to separate tags with commas. That separator is only named here, so the
        ' wording has to follow whatever splitting rule the tag field uses.
        add("Prompts_HintTags", "Enter tags separated by commas")
        add("Prompts_VariablesTitle", "Variables")
        add("Prompts_VariablesHint", "These variables were found in your template:")
        add("Prompts_VariableLabel", "Label")
        add("Prompts_VariableLabelHint", "Display label for this variable")
        add("Prompts_RequiredField", "This field is required")
        add("Prompts_Cancel", "Cancel")
        add("Prompts_Save", "Save")
        add("Prompts_Create", "Create")
        add("Prompts_AddFolderTitle", "Add Folder")
        add("Prompts_EditFolderTitle", "Edit Folder")
        add("Prompts_FolderName", "Name")
        add("Prompts_FolderNameHint", "Folder name")
        add("Prompts_FolderDescriptionHint", "Optional description")
        add("Prompts_DeleteFolderTitle", "Delete Folder")
        ' Promises that deleting a folder moves its prompts to Root. The text is a statement about
        ' behaviour, so it must stay in line with what the delete action does.
        add("Prompts_DeleteFolderConfirm", "Are you sure you want to delete this folder? All prompts in this folder will be moved to Root.")
        add("Prompts_DeletePromptTitle", "Delete Prompt")
        ' Each "" inside the literal is one quotation mark. With {0} = Weekly report the question
        ' reads: Are you sure you want to delete "Weekly report"?
        add("Prompts_DeletePromptConfirm", "Are you sure you want to delete ""{0}""?")
        add("Prompts_Delete", "Delete")
        add("Prompts_Edit", "Edit")

        ' Lower-case menu entries (Edit folder, Delete folder) sit beside the title-case dialog
        ' titles above (Edit Folder, Delete Folder); they are separate keys for the menu and for
        ' the dialog heading.
        add("Prompts_EditFolder", "Edit folder")
        add("Prompts_DeleteFolder", "Delete folder")
        ' Fuller version of Drawer_MyPrompts_Empty in the chat drawer, written for the library
        ' page. Both point to the web app as the place to create prompts.
        add("Prompts_EmptyState", "No prompts yet. Create your first prompt in the Syravio AI Assistant web app.")
        add("Prompts_NoPromptsFound", "No prompts found")
        add("Prompts_OpenWebApp", "Manage prompts in web app")

        ' MARK: Sign-out / misc common
        add("Common_SignOutConfirm", "Are you sure you want to sign out?")
        ' Post-success dialog after sign-out.
        add("Common_SignedOutTitle", "Signed out")
        ' Title and message are a pair for the dialog shown after a successful sign-out;
        ' Common_SignOutConfirm above is the question asked before it.
        add("Common_SignedOutMsg", "You have been signed out.")

        ' MARK: Ribbon strings
        add("Ribbon_Group_Label", "Syravio AI Assistant")
        ' Word "Task" Menu
        add("Ribbon_Task_Label", "Task")
        ' Office ribbon controls show a short label and a longer screen tip or super tip. The
        ' _Label, _ScreenTip and _SuperTip suffixes in this section follow that split, so a new
        ' ribbon control usually needs at least a label key and a tip key.
        add("Ribbon_Task_SuperTip", "Access other functions of Syravio AI Assistant")
        ' The two quick-access captions are fixed language names, English and German. Nothing in
        ' this table links them to the Default translation language settings described in the
        ' Settings tooltips section.
        add("Ribbon_PrimLang_Label", "English")
        add("Ribbon_PrimLang_ScreenTip", "Will translate the selected text")
        add("Ribbon_SecLang_Label", "German")
        add("Ribbon_SecLang_ScreenTip", "Translates the selected text into a language you choose")
        add("Ribbon_Translate_Label", "Translate")
        ' Same tip text as Ribbon_SecLang_ScreenTip above; the two keys are independent, so
        ' changing one does not change the other.
        add("Ribbon_Translate_ScreenTip", "Translates the selected text into a language you choose")
        add("Ribbon_Correct_Label", "Correct")
        add("Ribbon_Correct_ScreenTip", "Will correct the selected text")
        add("Ribbon_Improve_Label", "Improve")
        add("Ribbon_Improve_ScreenTip", "Will improve the selected text")
        add("Ribbon_Shorten_Label", "Shorten")
        add("Ribbon_Shorten_ScreenTip", "Will shorten the selected text as indicated")
        add("Ribbon_Anonymize_Label", "Anonymize")
        add("Ribbon_Anonymize_ScreenTip", "Will anonymize the selected text")
        add("Ribbon_SwitchParty_Label", "Switch Party")
        add("Ribbon_SwitchParty_ScreenTip", "Will switch two parties in your selected text")
        add("Ribbon_AIChat_Label", "Chat")
        add("Ribbon_AIChat_ScreenTip", "Open Chat to talk with language models")
        ' Word tab "Read aloud" Option
        add("Ribbon_ReadAloud_Label", "Read selected text aloud")
        ' Says that running the command again stops it. Ribbon_ReadAloud_LabelActive and
        ' Ribbon_ReadAloud_ScreenTipActive in the Read aloud section hold the caption and tip for
        ' the running state, so the three texts describe one toggle and should agree.
        add("Ribbon_ReadAloud_ScreenTip", "Reads the current selection using a LiteLLM text-to-speech model. Run again to stop.")
        add("Ribbon_Settings_Label", "Settings")
        add("Ribbon_Settings_ScreenTip", "Shows the settings in effect, lets you adjust your own preferences and exports diagnostics for support")
        ' In Office ribbon labels and WinForms captions a single & marks a keyboard mnemonic, so
        ' && shows one literal ampersand. Word_Helpers_Regex_Title further down has a single &
        ' because it serves as a window title.
        add("Ribbon_Regex_Label", "Regex Search && Replace")
        add("Ribbon_Regex_ScreenTip", "Will perform a RegEx search (and replace)")
        ' Writing style: tab menu, manager window, apply commands.
        add("Ribbon_MyStyleMenu_Label", "My writing style")
        ' The writing-style menu has its own label and tip, and the three commands under it
        ' follow: manage, apply and define (further down).
        add("Ribbon_MyStyleMenu_ScreenTip", "Apply, define and manage your writing styles")
        add("Ribbon_ManageMyStyles_Label", "Manage my writing styles")
        add("Ribbon_ManageMyStyles_ScreenTip", "Rename, edit or delete the writing styles saved in your account")
        add("Ribbon_ApplyMyStyle_Label", "Apply my writing style")
        add("Ribbon_ApplyMyStyle_ScreenTip", "Rewrite the selected text in one of your writing styles")
        ' The three tone commands (no filler words, more friendly, more convincing) each have a
        ' label and a tip key with the same wording pattern.
        add("Ribbon_NoFillers_Label", "No Filler Words")
        add("Ribbon_NoFillers_ScreenTip", "Remove filler words from your text")
        add("Ribbon_Friendly_Label", "More Friendly")
        add("Ribbon_Friendly_ScreenTip", "Make your text more friendly")
        add("Ribbon_Convincing_Label", "More Convincing")
        add("Ribbon_Convincing_ScreenTip", "Make your text more convincing")
        add("Ribbon_Summarize_Label", "Summarize")
        add("Ribbon_Summarize_ScreenTip", "Will summarize the text you have selected")
        add("Ribbon_DefineMyStyle_Label", "Define my writing style")
        add("Ribbon_DefineMyStyle_ScreenTip", "Analyze your writing and store the result as a writing style in your account")
        ' tickle my brain
        add("Ribbon_TickleBrain_ScreenTip", "Tickle my brain, AI Assistant!")
        ' MS Word
        add("Ribbon_Word_TranslateTextFiles_Label", "Translate Text/Files")
        ' The tip describes two behaviours: with selected text it translates the selection, and
        ' without a selection it works on files. Ribbon_Word_CorrectTextFiles_ScreenTip below
        ' describes the same split for correction.
        add("Ribbon_Word_TranslateTextFiles_ScreenTip", "Translates the selected text into a language you choose or files if you do not select text")
        add("Ribbon_Word_CorrectTextFiles_Label", "Correct Text/Files")
        add("Ribbon_Word_CorrectTextFiles_ScreenTip", "Will correct the language the selected text or files (with a markup) if you do not select text")
        add("Ribbon_Word_ImproveMenu_Label", "Improve")
        add("Ribbon_Word_ImproveMenu_ScreenTip", "Improve your text in various ways")
        ' Four balloon-merge entries follow as a two-by-two grid. Part or Full decides whether the
        ' commented span or its whole paragraph is the target, and the Prompt variants add an
        ' editing step. The labels mark Full with "to Para" and Prompt with "(Edit)", so keep that
        ' pattern when renaming one of them.
        add("Ribbon_Word_BalloonMergePart_Label", "Apply Comment")
        add("Ribbon_Word_BalloonMergePart_ScreenTip", "Apply the text in your comment balloon to the text in the commented part")
        add("Ribbon_Word_BalloonMergeFull_Label", "Apply Comment to Para")
        add("Ribbon_Word_BalloonMergeFull_ScreenTip", "Apply the text in your comment balloon to the text in the commented paragraph")
        add("Ribbon_Word_BalloonMergePartPrompt_Label", "Apply Comment (Edit)")
        add("Ribbon_Word_BalloonMergePartPrompt_ScreenTip", "Apply the text in your comment balloon to the text in the commented part with editing")
        add("Ribbon_Word_BalloonMergeFullPrompt_Label", "Apply Comment to Para (Edit)")
        add("Ribbon_Word_BalloonMergeFullPrompt_ScreenTip", "Apply the text in your comment balloon to the text in the commented paragraph with editing")
        add("Ribbon_Word_Filibuster_Label", "Filibuster (Expand Text)")
        ' "At least the number of words you specify" matches Cmd_FilibusterInput, which asks for
        ' that number, and Cmd_FilibusterInvalidRange, which reports its bounds.
        add("Ribbon_Word_Filibuster_ScreenTip", "Will expand your text to have at least the number of words you specify")
        add("Ribbon_Word_ApplyDocStyle_Label", "Apply MyDocStyle")
        add("Ribbon_Word_ApplyDocStyle_ScreenTip", "Apply a previously learned document formatting style to the current document or selection")
        add("Ribbon_Word_LearnDocStyle_Label", "Learn MyDocStyle")
        ' The label calls the result a MyDocStyle template; the Document Style section further
        ' down calls the same thing a style template, with its own save and apply prompts.
        add("Ribbon_Word_LearnDocStyle_ScreenTip", "Creates a MyDocStyle template based on a specially drafted document that contains formatting examples")
        add("Ribbon_Word_AnonymizeMenu_Label", "Anonymize")
        add("Ribbon_Word_AnonymizeMenu_ScreenTip", "Various tools for anonymization and redactions")
        add("Ribbon_Word_AnonymizeAI_Label", "Anonymize Text (AI)")
        ' The Anonymize menu holds two text methods, AI and term-based, next to the PDF redaction
        ' pair (propose, then finalize) and the instruction editor.
        add("Ribbon_Word_AnonymizeAI_ScreenTip", "Will anonymize the selected text")
        add("Ribbon_Word_AnonymizeTerms_Label", "Anonymize Text (terms)")
        ' Names an example terms file in parentheses. If that file name changes in configuration,
        ' this tip goes out of date, because the name is literal text here.
        add("Ribbon_Word_AnonymizeTerms_ScreenTip", "Will anonymize the selected text using local means (e.g., logikscopilot-anon.txt)")
        add("Ribbon_Word_ProposeRedactions_Label", "Propose PDF Redactions")
        add("Ribbon_Word_ProposeRedactions_ScreenTip", "Will automatically create a PDF with AI proposed editable redactions based on your instructions")
        add("Ribbon_Word_FinalizeRedactions_Label", "Finalize PDF Redactions")
        ' States that finalization produces an image-based PDF so redactions cannot be uncovered.
        ' The Propose tip above says its boxes are editable; the two tips explain why both steps
        ' exist.
        add("Ribbon_Word_FinalizeRedactions_ScreenTip", "Will create an image-based PDF to ensure that redactions cannot be uncovered")
        add("Ribbon_Word_EditRedactInstructions_Label", "Edit Instructions")
        add("Ribbon_Word_EditRedactInstructions_ScreenTip", "Edit the instructions for the automatic PDF redaction function")
        add("Ribbon_Word_CheckDocII_Label", "Check for Personal Data")
        add("Ribbon_Word_CheckDocII_ScreenTip", "Will check your document for personal data")
        add("Ribbon_Word_AnalyzeMenu_Label", "Analyze")
        ' The tip lists the commands under the Analyze menu by name, so adding or removing a
        ' command under that menu means editing this text by hand.
        add("Ribbon_Word_AnalyzeMenu_ScreenTip", "Summarize, Explain, Suggest Titles and Audiotools")
        add("Ribbon_Word_Explain_Label", "Explain")
        add("Ribbon_Word_Explain_ScreenTip", "Explain in simple terms what the selected text means")
        add("Ribbon_Word_ArgueAgainst_Label", "Argue Against")
        add("Ribbon_Word_ArgueAgainst_ScreenTip", "This will let the AI argue against the selected text with at least the number of arguments you specify")
        add("Ribbon_Word_SuggestTitles_Label", "Suggest Titles")
        add("Ribbon_Word_SuggestTitles_ScreenTip", "Suggest various titles for the selected text")
        add("Ribbon_Word_SuggestHeadings_Label", "Suggest Headings")
        ' Suggest Headings inserts headings into the text, while Suggest Titles above only offers
        ' suggestions; the Title and heading suggestions section holds the windows for both.
        add("Ribbon_Word_SuggestHeadings_ScreenTip", "Structure the selected text and insert headings where they belong")
        add("Ribbon_Word_RevisionsSummary_Label", "Sum-up Revisions")
        add("Ribbon_Word_RevisionsSummary_ScreenTip", "Will provide a summary of the revisions made in your selection or document")
        add("Ribbon_Word_DocCheck_Label", "Document Check")
        ' Document Check runs against a predefined rule set; the Word DocCheck section holds its
        ' prompts, progress texts and error messages.
        add("Ribbon_Word_DocCheck_ScreenTip", "Check document or selection based on a predefined ruleset")
        add("Ribbon_Word_FindClause_Label", "Find Clause")
        add("Ribbon_Word_FindClause_ScreenTip", "Will find matching clauses from the library you choose")
        add("Ribbon_Word_AddClause_Label", "Add Clause")
        add("Ribbon_Word_AddClause_ScreenTip", "Will add your current selection to the clause library you choose")
        add("Ribbon_Word_CreatePodcast_Label", "Create Podcast")
        ' Create Podcast and Create Podcast Script have separate labels but share the
        ' Ribbon_Word_CreatePodcast_ScreenTip text that follows.
        add("Ribbon_Word_CreatePodcastScript_Label", "Create Podcast Script")
        add("Ribbon_Word_CreatePodcast_ScreenTip", "Create a podcast of the selected text")
        ' new CreateAudio Button
        add("Ribbon_Word_CreateAudio_Label", "Create Audio")
        add("Ribbon_Word_CreateAudio_ScreenTip", "Create an audiobook or podcast out of the text selected")
        add("Ribbon_Word_FindHidden_Label", "Find Hidden Prompts")
        ' Prompt injections are named as one example of hidden text. The FindHiddenPrompts section
        ' lists every check this command reports on.
        add("Ribbon_Word_FindHidden_ScreenTip", "Checks your selected text for hidden and malicious text (e.g., prompt injections)")
        add("Ribbon_Word_DiscussCopilot_Label", "Discuss this, AI Assistant")
        add("Ribbon_Word_DiscussCopilot_ScreenTip", "Have AI Assistant take the role of your chosen persona to discuss with you materials you provide")
        add("Ribbon_Word_ContextSearch_Label", "Context Search")
        ' Describes a search by meaning; the ContextSearch section offers both an AI method and
        ' two methods without AI, which the tip does not go into.
        add("Ribbon_Word_ContextSearch_ScreenTip", "Allows you to search your text for information based on its meaning")
        add("Ribbon_Word_HelpersMenu_Label", "Word Helpers")
        ' "No AI used" is a promise for every item under the Word Helpers menu, so a helper that
        ' calls a model would make this tip untrue.
        add("Ribbon_Word_HelpersMenu_ScreenTip", "Provides additional useful tools in word (no AI used)")
        add("Ribbon_Word_SelfCompare_Label", "Self-Compare Selection")
        add("Ribbon_Word_SelfCompare_ScreenTip", "Will compare two or more paragraphs with each other")
        add("Ribbon_Word_LiveCompare_Label", "Compare Active Docs")
        add("Ribbon_Word_LiveCompare_ScreenTip", "Compare your current Word document with a second open Word document")
        add("Ribbon_Word_AcceptFormat_Label", "Accept Format Changes")
        add("Ribbon_Word_AcceptFormat_ScreenTip", "Will accept all formatting changes (only them)")
        add("Ribbon_Word_TimeSpan_Label", "Markup Time Span")
        ' Time span between the first and last markup or comment; the Word_Helpers_TimeSpan
        ' entries further down hold the prompts and the result format.
        add("Ribbon_Word_TimeSpan_ScreenTip", "Will calculate the time span between the first and the last markup/comment")
        add("Ribbon_Word_Import_Label", "Import Text File")
        add("Ribbon_Word_Import_ScreenTip", "Will insert at the current position the text of a PDF, Word document or text file")
        add("Ribbon_Word_FlattenPDF_Label", "Flatten PDFs to Images")
        ' The flatten command and its DPI prompts live in the Word_Helpers flatten section. The
        ' tip's reason (better OCR) matches the DPI hints there.
        add("Ribbon_Word_FlattenPDF_ScreenTip", "Will flatten PDFs to pure image PDFs to improve text extraction via OCR")
        add("Ribbon_Word_ConvertDocToTxt_Label", "Convert PDFs to Txt")
        ' Converts a directory tree of documents to TXT files; the Word_Helpers convert section
        ' holds the dialog, which can also insert into the document.
        add("Ribbon_Word_ConvertDocToTxt_ScreenTip", "Will convert PDFs and other documents in a directory (and subdirectories) to TXT files")
        add("Ribbon_Word_Markdown_Label", "Convert Markdown")
        add("Ribbon_Word_Markdown_ScreenTip", "Converts selected text from Markdown to Word formatted text")
        add("Ribbon_Word_ContentControls_Label", "Remove Content Controls")
        ' Says formatting and content are kept when content controls are removed;
        ' Word_Helpers_ContentControls_Removed repeats that promise after the run.
        add("Ribbon_Word_ContentControls_ScreenTip", "Removes content controls from the selected or all text while preserving content and formatting")
        add("Ribbon_Word_InsertClipboard_Label", "Clipboard to Text")
        add("Ribbon_Word_InsertClipboard_ScreenTip", "Will convert to text what is contained in the clipboard (e.g., screenshot, video, audio)")
        add("Ribbon_Word_Transcriptor_Label", "Transcriptor")  ' not used in ribbon, handled as dialog item
        ' MS Excel
        add("Ribbon_Excel_TranslateText_Label", "Translate (text)")
        ' The two Excel translate commands differ only in scope: text only, or text and formulas.
        ' The labels mark the difference with "(text)" and "(cells)".
        add("Ribbon_Excel_TranslateText_ScreenTip", "Translates the text in the selected cells into a language you choose")
        add("Ribbon_Excel_TranslateCells_Label", "Translate (cells)")
        add("Ribbon_Excel_TranslateCells_ScreenTip", "Translates the text and the formulas in the selected cells into a language you choose")
        add("Ribbon_Excel_WriteNeatly_Label", "Write Neatly")
        ' Write Neatly takes keywords from the cells and an optional context;
        ' Cmd_WriteNeatlyContext in the Excel section asks for that context.
        add("Ribbon_Excel_WriteNeatly_ScreenTip", "Will rewrite the text based on keywords in the selected cells (and a context)")
        add("Ribbon_Excel_AnalyzeMenu_Label", "Analyze")
        add("Ribbon_Excel_AnalyzeMenu_ScreenTip", "Functions that analyze CSV files, extract data from documents and change file names")
        add("Ribbon_Excel_CSVAnalyze_Label", "Analyze CSV")
        add("Ribbon_Excel_CSVAnalyze_ScreenTip", "Will parse through a CSV and analyze its content")
        add("Ribbon_Excel_Extractor_Label", "Data Extractor")
        add("Ribbon_Excel_Extractor_ScreenTip", "Extracts from a text file or directory of text files the information you define")
        add("Ribbon_Excel_Renamer_Label", "Rename Files")
        add("Ribbon_Excel_Renamer_ScreenTip", "Renames document files in a directory based on their content")
        add("Ribbon_Excel_Undo_Label", "Undo Last Insert")
        ' Warns that an undone insertion cannot be redone; only the last AI insertion is covered,
        ' as the label says.
        add("Ribbon_Excel_Undo_ScreenTip", "Undo the last AI insertion (the insertion cannot be repeated)")
        add("Ribbon_Excel_HelpersMenu_Label", "Excel Helpers")
        add("Ribbon_Excel_HelpersMenu_ScreenTip", "Provides additional useful tools in Excel (no AI used)")
        add("Ribbon_Excel_AdjustHeight_Label", "Adjust Cell Height")
        add("Ribbon_Excel_AdjustHeight_ScreenTip", "Will adjust the height of the cells, even if combined")
        add("Ribbon_Excel_AdjustNotes_Label", "Adjust Size of Notes")
        ' "Legacy" notes are the older Excel cell notes; Excel_Helpers_AdjustNotesTitle uses the
        ' same word.
        add("Ribbon_Excel_AdjustNotes_ScreenTip", "Will adjust the size of any (legacy) notes used")
        ' MS Outlook
        add("Ribbon_Outlook_TranslateOnTheFly_Label", "Translate on-the-fly")
        ' Opens the translate-on-the-fly widget whose window title, tips and buttons are the
        ' QuickTranslate entries further down.
        add("Ribbon_Outlook_TranslateOnTheFly_ScreenTip", "Opens a widget that lets you translate on-the-fly")
        add("Ribbon_Outlook_ImproveMenu_Label", "Improve")
        add("Ribbon_Outlook_ImproveMenu_ScreenTip", "Improve your text in various ways")
        ' Two summary commands: one for the current selection (label only, no tip key of its own)
        ' and one for the whole mail chain.
        add("Ribbon_Outlook_Summarize_Label", "Summarize selection")
        add("Ribbon_Outlook_Sumup_Label", "Summarize e-mail")
        add("Ribbon_Outlook_Sumup_ScreenTip", "Will create a summary of the mail chain")
        add("Ribbon_Outlook_Reply_Label", "Reply")
        add("Ribbon_Outlook_Reply_ScreenTip", "Will draft an answer according to the e-mail chain parts you have selected")
        add("Ribbon_Outlook_CompareSelections_Label", "Compare Selections")
        ' Compares two selections in Outlook; the Outlook compare helper section holds the
        ' two-step prompts for it.
        add("Ribbon_Outlook_CompareSelections_ScreenTip", "This will allow you to compare two selected portions of text within Outlook")
        add("Ribbon_Outlook_Clipboard_Label", "Clipboard to Text")
        add("Ribbon_Outlook_Clipboard_ScreenTip", "Will convert to text what is contained in the clipboard (e.g., screenshot, video, audio)")

        ' MARK: Settings window
        add("Settings_Title", "{0} Settings") ' {0} is replaced with APP_NAME
        add("Settings_Language_Label", "Interface Language:")
        ' The language choice takes effect only after a restart, so this note goes with the
        ' interface language selector.
        add("Settings_LanguageChangeRestart", "The interface language will change after you restart the application.")
        add("Settings_About", "About {0}") ' {0} is replaced with APP_NAME
        add("Settings_CheckForUpdates", "Check for Updates")
        add("Settings_DoLocalUpdate", "Do Local Update")
        add("Settings_QuickAccess", "Quick access buttons in the ribbon")
        ' "Configure …" uses a space plus the ellipsis character, while the UI mode entry on the
        ' next line uses three dots; both appear as button or link captions in the Settings
        ' window.
        add("Settings_Configure", "Configure …")
        add("Settings_UIMode", "Configure UI mode...")
        ' The doubled quotes render as "Your preferences", which is the text of
        ' Settings_Section_Preferences on the next line. Rename both together or the description
        ' points to a heading that no longer exists.
        add("Settings_Description", "Your administrator manages these settings centrally. The few that are yours to change are under ""Your preferences"" — everything else is here so support can read it.")
        add("Settings_Section_Preferences", "Your preferences")
        ' States that preferences stay on this computer and are not sent to the backend. The text
        ' is a promise to the user and must be kept true if preference storage changes.
        add("Settings_Section_Preferences_Hint", "Stored on this computer only. They are never sent to the backend.")
        add("Settings_Section_Central", "Settings managed by your administrator")
        add("Settings_Section_Central_Hint", "Read-only. These come from your company configuration.")
        add("Settings_Section_Environment", "Environment")
        add("Settings_Central_Live", "Loaded in this session.")
        ' The slot follows "from", so the caller decides what it looks like (for example a date
        ' and time of the cached copy).
        add("Settings_Central_Cached", "Offline copy from {0}.")
        ' The em dash is a non-ASCII character, like the ellipsis and bullets elsewhere in this
        ' table, so the source file must keep its encoding for these values to survive.
        add("Settings_Central_Unavailable", "Not yet loaded — sign in to fetch them.")
        add("Settings_ManagedCentrally", "Managed centrally. Contact your administrator to change it.")
        add("Settings_NotUsedByThisVersion", "(not used by this version)")
        add("Settings_SavePreferences", "Save Preferences")
        add("Settings_PreferencesSaveFailed", "Your preferences could not be saved.")
        ' The setting name goes between single quotes, for example: 'Timeout' has an invalid
        ' value.
        add("Settings_InvalidValue", "'{0}' has an invalid value.")
        add("SupportInfo_ExportDiagnostics", "Export Diagnostics")
        ' {0} is where the package was written and {1} a count of log files, for example:
        ' Diagnostics written to support.zip (3 log files included). The last sentence promises
        ' what the package leaves out.
        add("SupportInfo_ExportDone", "Diagnostics written to {0} ({1} log files included). The package contains no document content and no prompt text.")
        add("SupportInfo_ExportFailed", "The diagnostics package could not be created.")
        add("Settings_Lbl_Model", "AI model")
        ' Label for the sign-in-with-Office-account setting. Its tooltip is
        ' Settings_Tip_SsoUseOfficeIdentity, and the one-time question asked at sign-in is
        ' Login_OfficeIdentityConfirm.
        add("Settings_Lbl_SsoUseOfficeIdentity", "Sign in with the Office account")

        ' MARK: UI mode picker
        add("UIMode_Title", "Choose how AI Assistant opens")
        ' Tells the user the UI mode can be changed later in Settings; Settings_UIMode ("Configure
        ' UI mode...") is the caption that leads back to this picker.
        add("UIMode_Subtitle", "You can change this later in Settings.")
        add("UIMode_Sidebar_Label", "Sidebar")
        add("UIMode_Sidebar_Caption", "Docked beside your document.")
        add("UIMode_Floating_Label", "Floating window")
        add("UIMode_Floating_Caption", "A separate, movable window.")
        add("UIMode_LoadError", "Could not load picker.")
        ' A transcription error that sits with the UI mode picker's own load error; both are short
        ' one-line failures for views that could not load.
        add("Transcription_LoadError", "Could not load transcription.")

        ' MARK: Chat
        add("Chat_Title", "Your AI Chat")
        add("Chat_CopyAll", "Copy All")
        add("Chat_CopyLastAnswer", "Copy Last Answer")
        add("Chat_IncludeDocument", "Include document")
        add("Chat_IncludeWorksheet", "Include worksheet")
        add("Chat_IncludeEmail", "Include current email")
        add("Chat_IncludeSelection", "Include selection")
        add("Chat_GrantWriteAccess", "Grant write access")
        add("Chat_NotAlwaysOnTop", "Not always on top")
        ' The instructions name the Send action in single quotes; Chat_TipSend holds the actual
        ' caption, so both should change together.
        add("Chat_Instructions", "Enter your question and Enter (or 'Send'). You can allow the chatbot to do actions on your document by granting write access.")
        add("Chat_DoFormat", "Do format")
        add("Chat_IncludeOtherDocs", "Include all open Word docs")
        add("Chat_MailboxAccess", "Allow chat to read mailbox")
        ' Two mailbox options exist, Chat_MailboxAccess and Chat_AllowOutlookRead, with different
        ' wording for reading mail.
        add("Chat_AllowOutlookRead", "Allow reading Outlook emails")
        ' Turns on the review step whose window texts are the Chat_EditPreview entries that
        ' follow.
        add("Chat_RequireEditApproval", "Preview changes before applying")
        add("Chat_EditPreview_Title", "Review proposed changes")
        ' "Nothing changes until you approve" is a promise about the preview;
        ' Chat_EditPreview_Applied and Chat_EditPreview_Rejected are the two results reported
        ' afterwards.
        add("Chat_EditPreview_Intro", "These changes may modify the current document or email. Review them before applying. Nothing changes until you approve.")
        add("Chat_EditPreview_Accept", "Apply changes")
        add("Chat_EditPreview_Reject", "Keep unchanged")
        add("Chat_EditPreview_Before", "Before")
        add("Chat_EditPreview_After", "After")
        add("Chat_EditPreview_Rejected", "Changes rejected.")
        add("Chat_EditPreview_Applied", "Changes applied.")
        add("Chat_EditFailed_NoMail", "The change was not applied: no email is open for editing. Open the email and send the request again.")
        ' Unlike its EditFailed neighbours, this entry reports a change that was applied, to the
        ' email whose subject goes between the doubled quotes as {0}. It warns the user that
        ' several emails were open rather than reporting a failure.
        add("Chat_EditFailed_AmbiguousMail", "The change was applied to the email ""{0}"". Several emails are open - open the chat in the intended window if you meant a different one.")
        add("Chat_EditFailed_NoEditor", "The change was not applied: the open email's editor could not be reached. Click into the email body and send the request again.")
        ' The text the model tried to change goes between quotes, for example: the text "Dear
        ' team" does not appear in this email.
        add("Chat_EditFailed_TextNotFound", "The change was not applied: the text ""{0}"" does not appear in this email.")
        ' Generic fallback for edit failures; the reason text is joined after the colon.
        add("Chat_EditFailed_Generic", "The change was not applied: {0}")
        ' Shown when write access is on but the reply carried no edit command; it asks the user to
        ' send the request again rather than pretending something changed.
        add("Chat_EditMissingCommand", "Note: this response contained no edit command, so nothing was changed. Write access is enabled - please send the request again so the change can be proposed for review.")
        add("Chat_Question_Title", "The assistant needs a few details")
        ' "Anything you type instead is sent as your answer" matches Chat_Question_ComposerNotice
        ' below; both describe the same rule for the composer while questions are pending.
        add("Chat_Question_Intro", "Answer these to continue. Anything you type instead is sent as your answer.")
        add("Chat_Question_Submit", "Send answers")
        add("Chat_Question_MultipleHint", "Several answers possible")
        add("Chat_Question_Other", "Something else")
        add("Chat_Question_OtherPlaceholder", "Your own answer")
        add("Chat_Question_Answered", "Answered")
        ' Fallback for when the assistant's questions cannot be shown as a form; the user's next
        ' typed message still serves as the answer.
        add("Chat_Question_Unavailable", "The assistant is waiting for more details, but its questions could not be displayed. Type what you want it to know and it will continue.")
        add("Chat_Question_ComposerNotice", "The assistant is waiting for your answer - your next message is sent as that answer.")
        ' The reason fills {0} inside the parentheses. Chat_StreamFailedUnknown is the variant
        ' with no slot for when no reason is known, and Chat_StreamInterrupted covers a cut-off
        ' reply.
        add("Chat_StreamFailed", "(This answer was not finished: {0})")
        add("Chat_StreamFailedUnknown", "(This answer was not finished. Please send your message again.)")
        add("Chat_StreamInterrupted", "(This answer was cut off before it was finished.)")
        add("Chat_SourcesHeading", "Sources")
        add("Chat_GeneratedFilesHeading", "Generated files")
        ' {0} is the file name and {1} where it was saved, for example: report.pdf - saved to
        ' Downloads. The three entries after it reuse {0} for the file name only.
        add("Chat_GeneratedFileSaved", "{0} - saved to {1}")
        add("Chat_GeneratedFileFailed", "{0} - could not be downloaded. Please try again.")
        add("Chat_GeneratedFileNotSignedIn", "{0} - not downloaded. Please sign in again.")
        add("Chat_GeneratedFileStopped", "{0} - not downloaded, because you stopped the answer.")
        ' Stands in for {0} in the generated-file lines above when a file arrives without a name.
        add("Chat_GeneratedFileUnnamed", "Unnamed file")
        add("Chat_AttachFile", "Attach file")
        add("Chat_RemoveAttachment", "Remove")
        add("Chat_UploadError", "Upload failed")
        add("Chat_Mcp_Connectors", "Connectors")
        add("Chat_Mcp_ManageConnectors", "Manage connectors")
        add("Chat_Mcp_Tools", "Tools")
        add("Chat_Mcp_NoToolsAvailable", "No tools available")
        add("Chat_Mcp_SaveChanges", "Save changes")
        ' Three plain dots here, while Common_Loading uses the ellipsis character; each key is
        ' shown as stored.
        add("Chat_Mcp_Loading", "Loading...")
        add("Chat_Mcp_IntroConnected", "This agent is connected to {0}.")
        ' The connector intro is built from three lines: the connected source in
        ' Chat_Mcp_IntroConnected, a tool count here, for example "4 tools enabled", and the hint
        ' in Chat_Mcp_IntroManage.
        add("Chat_Mcp_IntroTools", "{0} tools enabled")
        add("Chat_Mcp_IntroManage", "Use + > Connectors to manage access.")
        ' {0} goes between single quotes as the name of an option the user can add; the text says
        ' what that option does, so the option's caption must fit "Add '...'".
        add("Chat_ExcelInstructions", "Enter your question and click 'Send' or press Enter. Add '{0}' to pass along other open worksheets.")
        add("Chat_OptionsLabel", "Options")
        ' The two section headings are stored in capitals, so the capitals come from the text
        ' itself and a translation has to supply its own.
        add("Chat_ContextSection", "CONTEXT")
        add("Chat_CapabilitiesSection", "CAPABILITIES")
        add("Chat_InputPlaceholder", "Ask me anything...")
        add("Chat_TipVoiceInput", "Voice input")
        add("Chat_TipSend", "Send")
        add("Chat_TipStop", "Stop generating")
        ' Appended as the visible end of an answer when generation is stopped; the parentheses are
        ' part of the value.
        add("Chat_GenerationStopped", "(Stopped.)")
        add("Chat_HistoryTitle", "Chat History")
        add("Chat_CreateFolderTitle", "Create new folder")
        add("Chat_FolderName", "Folder name")
        add("Chat_DeleteFolderConfirm", "Delete this folder?")
        add("Chat_DeleteSessionConfirm", "Delete this chat?")
        ' Follows both delete questions above as the shared warning line; deleting a folder and
        ' deleting a chat use the same text.
        add("Chat_DeleteWarning", "This action cannot be undone.")

        ' MARK: Chat context sources
        add("Sources_AttachButton", "Add context")
        ' Same text as Sources_AttachButton; two keys allow a button caption and a label to be
        ' worded apart.
        add("Sources_AttachLabel", "Add context")
        add("Sources_Loading", "Scanning open files...")
        add("Sources_SectionOpen", "Open now")
        add("Sources_SectionRecent", "Recent")
        add("Sources_SectionOther", "Other")
        add("Sources_SectionWord", "Word documents")
        add("Sources_SectionExcel", "Excel workbooks")
        add("Sources_SectionOutlook", "Outlook emails")
        add("Sources_SectionFiles", "Files")
        add("Sources_SectionClipboard", "Clipboard")
        add("Sources_GroupOpen", "Open")
        add("Sources_GroupRecent", "Recent")
        ' Count of attached sources, for example "3 attached".
        add("Sources_AttachedCount", "{0} attached")
        add("Sources_PickerTitle", "Attach context")
        add("Sources_IncludeAll", "Include all open Office files")
        add("Sources_BrowseFile", "Browse file...")
        add("Sources_Clipboard", "Clipboard text")
        add("Sources_Empty", "No open files detected.")
        add("Sources_Confirm", "Attach")
        add("Sources_Cancel", "Cancel")
        add("Sources_RemoveChip", "Remove")
        ' The banner line is short; the per-source lines come from Sources_TruncationNote on the
        ' next line, and the show/hide/dismiss captions follow.
        add("Sources_TruncationBanner", "Attached sources were shortened to fit.")
        ' {0} is a source name, {1} the characters kept and {2} the original length, for example:
        ' Report.docx: 4000/12000 chars.
        add("Sources_TruncationNote", "{0}: {1}/{2} chars")
        add("Sources_TruncationShowDetails", "Show details")
        add("Sources_TruncationHideDetails", "Hide details")
        add("Sources_TruncationDismiss", "Dismiss")
        add("Sources_BrowseFileDialogTitle", "Attach file as chat context")
        add("Sources_LargeFileWarningTitle", "Large file")
        ' {0:N1} prints the size with one decimal and group separators in the current culture, so
        ' 12.345 shows as 12.3 and 1234.56 as 1,234.6 under an English culture. The question ends
        ' the value, so the answer picks whether the file is attached.
        add("Sources_LargeFileWarningBody", "This file is {0:N1} MB. The content may be truncated to fit the context budget. Attach anyway?")

        ' MARK: Transcription (shared)
        add("Transcription_OptionsLabel", "Options")
        add("Transcription_DeviceLabel", "Microphone")
        add("Transcription_LanguageLabel", "Language")
        add("Transcription_Placeholder", "No transcripts yet. Record or upload audio to get started.")
        add("Transcription_Record", "Record")
        add("Transcription_Stop", "Stop")
        add("Transcription_Transcribing", "Transcribing")
        add("Transcription_RecordingHint", "Recording...")
        add("Transcription_TranscribingHint", "Transcribing...")
        add("Transcription_Insert", "Insert into document")
        add("Transcription_DialogTitle", "Transcribe")
        ' Shown when no transcription model can be listed; the user is pointed at configuration,
        ' not at the microphone.
        add("Transcription_StatusNoModels", "No LiteLLM transcription models are available. Check your LiteLLM configuration.")
        add("Transcription_StatusNoMic", "No audio input device detected — recording is disabled.")
        ' Tells the user nothing is uploaded until Stop is pressed; the finalizing and uploading
        ' statuses that follow describe the steps after that.
        add("Transcription_StatusGettingStarted", "Click Record and start speaking. Audio is sent to LiteLLM when you press Stop.")
        ' The 25 MB and 13 minutes are literal text. Together they work out to about 1.9 MB per
        ' minute of recording; if the real upload limit changes, this text and the 25 MB in the
        ' next entries must be edited by hand.
        add("Transcription_StatusRecording", "Recording... click Stop when done. (Upload limit ~25 MB ≈ 13 minutes.)")
        add("Transcription_StatusFinalizing", "Finalizing audio...")
        add("Transcription_StatusUploading", "Uploading to LiteLLM...")
        add("Transcription_StatusEmpty", "LiteLLM returned an empty transcript.")
        add("Transcription_StatusComplete", "Transcription complete.")
        add("Transcription_StatusError", "Transcription error: {0}")
        ' {0} is the elapsed recording time and {1} the megabytes left, for example: Recording
        ' 02:15 — approx 20.8 MB of 25 MB budget left. The 25 is part of the text, not a slot.
        add("Transcription_StatusRecordingProgress", "Recording {0} — approx {1} MB of 25 MB budget left.")
        ' Status shown when the upload limit is reached and recording stops on its own;
        ' Transcription_ErrFileTooLarge covers a finished recording that is over the limit.
        add("Transcription_StatusUploadLimit", "Upload limit reached — auto-stopping.")
        add("Transcription_ErrSelectModel", "Please select a transcription model first.")
        add("Transcription_ErrNoMic", "No microphone is available.")
        add("Transcription_ErrStartRecording", "Could not start recording: {0}")
        add("Transcription_ErrNoAudio", "No audio was captured.")
        ' {0} is the recording size in megabytes, so 27 gives: Recording is 27 MB, over the 25 MB
        ' LiteLLM upload limit.
        add("Transcription_ErrFileTooLarge", "Recording is {0} MB, over the 25 MB LiteLLM upload limit. Re-record a shorter segment.")
        add("Transcription_ErrFailed", "Transcription failed: {0}")
        add("Transcription_ErrNoTarget", "No document target is available to insert into.")
        add("Transcription_ErrInsertFailed", "Insert failed: {0}")
        add("Transcription_InsertFormat", "Insert format")
        add("Transcription_FormatTextOnly", "Text only")
        add("Transcription_FormatWithTimestamps", "With timestamps")
        add("Transcription_SourceRecording", "Recording")
        add("Transcription_UploadAudio", "Upload")
        add("Transcription_UploadDialogTitle", "Choose an audio file")
        ' A file-dialog filter string: description and pattern list alternate, separated by |, and
        ' patterns inside a list are separated by ;. This one has two pairs, audio types and all
        ' files. An odd number of | separated parts makes the .NET file dialog throw
        ' ArgumentException.
        add("Transcription_UploadFilter", "Audio files|*.wav;*.mp3;*.m4a;*.mp4;*.aac;*.ogg;*.opus;*.webm;*.flac;*.wma|All files|*.*")
        ' The file name goes into {0}, for example: Transcribing meeting.m4a...
        add("Transcription_StatusUploadFile", "Transcribing {0}...")
        add("Transcription_ErrFileNotFound", "The selected file no longer exists.")

        ' MARK: Dictation
        add("Dictation_DialogTitle", "Dictate")
        add("Dictation_StatusListening", "Listening...")
        add("Dictation_StatusTranscribing", "Transcribing...")
        add("Dictation_Stop", "Stop dictation")
        add("Dictation_RibbonLabel", "Dictate")
        add("Dictation_RibbonTooltip", "Speak and have your words inserted at the cursor.")
        ' The two mode captions, Transcribe and Dictate, are the switch between the transcription
        ' and dictation views.
        add("Mode_Transcribe", "Transcribe")
        add("Mode_Dictate", "Dictate")
        add("Dictation_StartButton", "Start dictation")
        ' Dictation inserts text while the user talks, unlike transcription, where audio is sent
        ' only after Stop.
        add("Dictation_LiveHint", "Speak — text is inserted as you talk.")
        add("Dictation_EmptyState", "Tap Start to dictate.")
        add("Dictation_ModelLabel", "Model")
        add("Dictation_LanguageLabel", "Language")
        add("Dictation_CadenceLabel", "Pace")
        ' Three pace options trade waiting time against context: faster with less context,
        ' balanced (marked as recommended) and more accurate with longer waits.
        add("Dictation_CadenceFaster", "Faster (less context)")
        add("Dictation_CadenceBalanced", "Balanced (recommended)")
        add("Dictation_CadenceMoreAccurate", "More accurate (longer waits)")

        ' MARK: Read aloud
        add("ReadAloud_WindowTitle", "Read aloud")
        add("ReadAloud_ElapsedLabel", "Elapsed")
        add("ReadAloud_VoiceLabel", "Voice")
        add("ReadAloud_Pause", "Pause")
        add("ReadAloud_Resume", "Resume")
        add("ReadAloud_Stop", "Stop")
        add("ReadAloud_Restart", "Start over")
        ' While audio is being prepared only cancelling is possible; pause and resume become
        ' usable after that.
        add("ReadAloud_StatusGenerating", "Preparing audio - you can only cancel for now.")
        ' Sentence position, for example: Sentence 3 of 12.
        add("ReadAloud_StatusSentence", "Sentence {0} of {1}")
        add("ReadAloud_StatusPaused", "Paused - press Resume to continue.")
        add("ReadAloud_StatusFinished", "Finished.")
        add("ReadAloud_StatusFailed", "Reading aloud could not be completed.")
        add("ReadAloud_ErrorPrefix", "Reading aloud stopped: {0}")
        add("ReadAloud_NoText", "No selected text to read aloud.")
        add("ReadAloud_NoModel", "No LiteLLM text-to-speech model available. Please check your LiteLLM configuration.")
        ' Caption and tip for the running state of the read-aloud toggle, paired with the normal
        ' Ribbon_ReadAloud_Label and Ribbon_ReadAloud_ScreenTip.
        add("Ribbon_ReadAloud_LabelActive", "Stop reading")
        add("Ribbon_ReadAloud_ScreenTipActive", "Reading the selection aloud. Click to stop, or use the transport window.")

        ' MARK: Drag & Drop Form
        add("DragDrop_TitleFile", "Drag & Drop Your File or Click Browse")
        add("DragDrop_TitleFolder", "Drag & Drop Your Folder or Click Browse")
        add("DragDrop_TitleFileOrFolder", "Drag & Drop Your File or Folder, or Click Browse")
        add("DragDrop_DropHere", "Drag and drop here ...")
        ' Three versions of this list exist: this one, DragDrop_SupportedFormatsExcel and
        ' DragDrop_SupportedFormatsWord in the Common_Core section. They name different sets: only
        ' this one lists *.xlsx, only the Word one lists *.pptx, and this one has *.docx but not
        ' *.doc. Each list should match the filter it is shown with.
        add("DragDrop_SupportedFormats", "Supported are Text Files (*.txt; *.ini; *.csv; *.log; *.json; *.xml; *.html; *.htm), RTF Files (*.rtf), Word Documents (*.docx), Excel Workbooks (*.xlsx), PDF Files (*.pdf)")
        add("DragDrop_ErrorDropFile", "Please drop a file, not a folder.")  ' dot
        add("DragDrop_ErrorDropFolder", "Please drop a folder, not a file.")  ' dot
        ' The question goes with the two option captions File and Folder that follow, and with the
        ' select-file and select-folder dialog titles after them.
        add("DragDrop_BrowsePrompt", "What do you want to browse for?")
        add("DragDrop_OptionFile", "File")
        add("DragDrop_OptionFolder", "Folder")
        add("DragDrop_SelectFileTitle", "Select a File")
        add("DragDrop_SelectFolderTitle", "Select a Folder")

        ' MARK: Login with Email and 2FA:
        add("Login_Title", "Sign In")
        ' Login field labels: email, password and verification code, followed by the SSO divider
        ' and buttons.
        add("Login_Email", "Email")
        add("Login_Password", "Password")
        add("Login_VerificationCode", "Verification Code")
        add("Login_OrDivider", "— or —")  ' em dash
        add("Login_ContinueWithSAML", "Continue with SAML")
        add("Login_Continue", "Continue")
        ' The three progress captions (checking, signing in, verifying) use three plain dots;
        ' Login_ConnectingSSO after them is the SSO variant.
        add("Login_Checking", "Checking...")
        add("Login_SigningIn", "Signing in...")
        add("Login_Verifying", "Verifying...")
        add("Login_ConnectingSSO", "Connecting to your identity provider...")
        add("Login_EnterEmail", "Please enter your email address.")
        add("Login_NetworkError", "Could not connect to the server. Please check your network.")
        add("Login_Timeout", "The request timed out. Please try again.")
        add("Login_InvalidCredentials", "The email or password is incorrect.")
        ' Ends with a colon and a space because it is a prefix; the failure reason is joined
        ' straight after it, as with Login_SSOFailed at the end of this section.
        add("Login_FailedPrefix", "Sign-in failed: ")
        add("Login_SSOCancelled", "SSO login was cancelled.")
        ' Windows auth handshake prompts.
        add("Login_OfficeIdentityConfirm", "Your administrator has enabled automatic sign-in for this add-in." & vbCrLf & vbCrLf & "Sign in as {0}?" & vbCrLf & vbCrLf & "You will only be asked this once.")
        ' The one-time confirmation just above is built with vbCrLf & vbCrLf pairs, each pair
        ' giving one empty line between its three parts. This entry uses {0} the same way, for the
        ' account name the workspace did not recognise.
        add("Login_OfficeIdentityUnknown", "This workspace does not recognise {0}. Please sign in with your Syravio account.")
        add("Login_CodeSentEmail", "A code has been sent to your email address.")
        ' The code length is written into the text as 6 digits; Login_EnterVerificationCode is the
        ' general wording without a length.
        add("Login_EnterAuthenticatorCode", "Enter the 6-digit code from your authenticator app.")
        add("Login_EnterVerificationCode", "Enter your verification code to continue.")
        add("Login_IncorrectCode", "Incorrect code. Please try again.")
        add("Login_NoAccessToken", "Server did not return an access token.")
        add("Login_SignIn", "Sign in")
        add("Login_Verify", "Verify")
        ' Prefix with a trailing space, like Login_FailedPrefix; the reason follows directly.
        add("Login_SSOFailed", "SSO login failed: ")

        ' DiscussCopilot: Listbox control
        add("Common_SelectAll", "Select All")
        add("Discuss_SendToDoc", "Send to Doc")
        add("Discuss_EditPersona", "Edit Local Persona Lib")
        add("Discuss_LoadKnowledge", "Load Knowledge (Docs)")
        add("Discuss_IncludeActiveDoc", "Include active document")
        add("Discuss_PersistKnowledge", "Persist knowledge temporarily")
        add("Discuss_Persona", "Persona")
        add("Discuss_Mission", "Mission")
        add("Discuss_Autorespond", "Autorespond")
        add("Discuss_SortItOut", "Sort It Out")
        ' {0} is the persona's name in both the window title and the send button, for example:
        ' Send to Reviewer.
        add("Discuss_Title", "Discuss this, {0}")
        add("Discuss_SendToPersona", "Send to {0}")

        ' MARK: Pane handling:
        add("Pane_ApplySelection", "Apply selection")
        add("Pane_CopySelection", "Copy selection")
        add("Pane_ApplyAll", "Apply all")
        add("Pane_MergeSelection", "Merge selection")
        ' && shows as a single & in a caption that uses & for mnemonics, as with the Regex ribbon
        ' label.
        add("Pane_InsertAndClose", "Insert && close")

        ' MARK: Log display
        add("Log_Title", "Log")
        ' The custom form offers three outcomes: use edited text, use original text, or insert the
        ' original with formatting; the loss-of-changes question below guards the switch back to
        ' the original.
        add("CustomForm_UseEditedText", "OK, use edited text")
        add("CustomForm_UseOriginalText", "OK, use original text")
        add("CustomForm_TransferToPane", "Transfer to pane")
        add("CustomForm_InsertWithFormatting", "Insert original text with formatting")
        add("CustomForm_ClickLinkHint", "Click a link to open")
        add("CustomForm_ConfirmLossOfChanges", "Your changes will be lost and the pane will again show the original text (unless you put it in the clipboard manually). Continue?")
        ' Prefix ending in a colon and space; the exception message is joined after it.
        add("Error_AuthCheck", "Error checking authentication: ")
        ' Error strings from MainMenu:
        add("Error_NoActiveEmail", "Error in MainMenu: No active email item found.")
        add("Error_InvalidCommand", "Error in MainMenu: Invalid internal command.")
        ' The tag names [INS_END] and [DEL_END] are literal here; they must match the tags the
        ' parser looks for if the message is to make sense.
        add("Error_MissingInsEnd", "Error in ParseText: Missing [INS_END] tag.")
        add("Error_MissingDelEnd", "Error in ParseText: Missing [DEL_END] tag.")
        add("Error_FontSize", "Error changing font size: ")
        add("Error_Range", "Error in Range: ")
        add("Error_NoActiveInspector", "Error in CompareAndInsertTextCompareDocs: No active inspector.")
        add("Error_NoOpenMailItem", "Error in InsertFormattedText: No open mail item found.")
        add("Error_SelectPDF", "Please select a PDF file.")
        ' SAML integration
        add("Error_SAMLTimeout", "SAML login timed out. Please try again.")
        ' Same start as Saml_InitFailed in the SAML section but without the WebView2 hint; it is a
        ' prefix with the cause joined after it.
        add("Error_SSOInit", "Could not initialize the SSO login window: ")
        add("Error_NoAIResponse", "The AI did not provide any response (which is an error).")

        ' MARK: Settings window control labels
        add("Settings_Lbl_Temperature", "Temperature of {model}") ' {model} is replaced with the LLM type
        add("Settings_Lbl_Timeout", "Timeout of {model} (in seconds)") ' {model} is replaced with the LLM type
        ' Converts ß to ss; Settings_Tip_DoubleS gives the reason in one phrase.
        add("Settings_Lbl_DoubleS", "Convert 'ß' to 'ss'")
        add("Settings_Lbl_Clean", "Clean the LLM response")
        ' Label for the dash conversion; Settings_Tip_NoEmDash explains why long dashes are
        ' replaced.
        add("Settings_Lbl_NoEmDash", "Convert em to en dash")
        ' Turns on the {Ignore} placeholder that Settings_Tip_Ignore describes; the quoted word
        ' 'Ignore' in the label is that placeholder's name.
        add("Settings_Lbl_Ignore", "Activate 'Ignore' prompt (for 'prompt injection' protection)")
        add("Settings_Lbl_DocumentSafety", "Protect document AI workflows")
        ' Two labels exist for the same idea, one with "(try this first)";
        ' Settings_Tip_MarkdownConvert explains the setting for both.
        add("Settings_Lbl_MarkdownConvert", "Keep character formatting")
        add("Settings_Lbl_MarkdownConvertFirst", "Keep character formatting (try this first)")
        ' The numbered pairs here follow one scheme: 1 is for translations and 2 is for other
        ' commands, both for Keep format and for Replace text. The tips use the same numbering.
        add("Settings_Lbl_KeepFormat1", "Keep format (translations, additional coding)")
        add("Settings_Lbl_ReplaceText1", "Replace text (translations)")
        add("Settings_Lbl_KeepFormat2", "Keep format (other commands, additional coding)")
        add("Settings_Lbl_ReplaceText2", "Replace text (other commands)")
        ' The [override] labels are personal overrides of the setting above them;
        ' Settings_Tip_ReplaceText2Override and the markup-method override tips describe how an
        ' empty value behaves.
        add("Settings_Lbl_ReplaceText2Override", "Replace text (other commands) [override]")
        add("Settings_Lbl_KeepParaFormat", "Keep paragraph format (additional coding)")
        add("Settings_Lbl_KeepFormatCap", "Maximum text for keeping format (chars)")
        add("Settings_Lbl_DoMarkupWord", "Output as a markup (some functions)")
        add("Settings_Lbl_DoMarkupOutlook", "Also do a markup (other commands)")
        ' All five markup-method labels use the same code list: 1 = Word, 2 = Diff, 3 = DiffW. The
        ' tooltips explain 3 as a diff shown in a window, and Word_Pane_MarkupWord and its
        ' neighbours use the same names.
        add("Settings_Lbl_MarkupMethodHelper", "Markup method helpers (1 = Word, 2 = Diff, 3 = DiffW)")
        add("Settings_Lbl_MarkupMethodWord", "Markup method (1 = Word, 2 = Diff, 3 = DiffW)")
        add("Settings_Lbl_MarkupMethodWordOverride", "Markup method (1 = Word, 2 = Diff, 3 = DiffW) [override]")
        add("Settings_Lbl_MarkupMethodOutlook", "Markup method (1 = Word, 2 = Diff, 3 = DiffW)")
        add("Settings_Lbl_MarkupMethodOutlookOverride", "Markup method (1 = Word, 2 = Diff, 3 = DiffW) [override]")
        ' Character cap for the Diff method; Settings_Tip_MarkupDiffCap gives the reason, and
        ' Word_Processing_DiffCapExceeded is what the user sees when a selection is over it.
        add("Settings_Lbl_MarkupDiffCap", "Maximum characters for Diff Markup")
        add("Settings_Lbl_MarkdownBubbles", "Use Markdown in Word bubbles")
        add("Settings_Lbl_PreCorrection", "Additional instruction for prompts")
        add("Settings_Lbl_PostCorrection", "Prompt to apply after queries")
        add("Settings_Lbl_Language1", "Default translation language 1")
        add("Settings_Lbl_Language2", "Default translation language 2")
        add("Settings_Lbl_DefaultLanguage", "Default translation language")
        ' A character limit, not a message count; Settings_Tip_ChatCap explains that it caps how
        ' much past discussion is kept.
        add("Settings_Lbl_ChatCap", "Chat conversation memory (chars)")
        add("Settings_Lbl_DefaultPrefix", "Default prefix to use in 'Freestyle'")
        add("Settings_Lbl_Location", "Location information to use, e.g., in 'Freestyle'")

        ' MARK: Settings tooltips.
        add("Settings_Tip_Temperature", "The higher, the more creative the LLM will be (0.0-2.0)")
        ' Describes the automatic sign-in with the Office account and says it is centrally
        ' managed; Settings_ManagedCentrally is the general wording of that rule.
        add("Settings_Tip_SsoUseOfficeIdentity", "When your administrator turns this on, the add-in signs you in automatically with the Microsoft account this computer is already using. Managed centrally; it cannot be changed here.")
        add("Settings_Tip_Timeout", "In seconds")
        add("Settings_Tip_DoubleS", "For Switzerland")
        add("Settings_Tip_Clean", "To remove double-spaces and hidden markers that may have been inserted by the LLM")
        ' Gives the reason for the em-dash conversion: such dashes are typical of generated text
        ' and uncommon otherwise.
        add("Settings_Tip_NoEmDash", "This will convert long dashes typically generated by LLMs but that are not commonly used (thus suggesting that the text has been AI generated)")
        ' {Ignore} is literal text with braces. Like {model} and {Location}, it is not a numbered
        ' slot, so passing this tooltip through String.Format would throw a FormatException.
        add("Settings_Tip_Ignore", "Allow system prompts to use {Ignore} as a placeholder for text to ignore, such as malicious prompt injections; Freestyle and some other commands use {Ignore}; the chatbots have an independent protection")
        add("Settings_Tip_DocumentSafety", "Scans uploaded or analyzed documents for hidden prompt injections, malicious instructions, and suspicious content before AI processing")
        add("Settings_Tip_MarkdownConvert", "If selected, bold, italic, underline and some more formatting will be preserved converting it to Markdown coding before passing it to the LLM (most LLM support it)")
        ' Both Keep format tips warn that keeping formatting works through HTML encoding and takes
        ' time; Settings_Tip_KeepFormatCap sets the character limit for it.
        add("Settings_Tip_KeepFormat1", "If selected, the original's text basic character and paragraph formatting of a translated text will be retained (by HTML encoding, takes time!)")
        add("Settings_Tip_ReplaceText1", "If selected, the response of the LLM for translations will replace the original text")
        add("Settings_Tip_KeepFormat2", "If selected, the original's text basic character formatting will be retained for commands other than translations (by HTML encoding, takes time!)")
        add("Settings_Tip_ReplaceText2", "If selected, the response of the LLM for other commands (than translate) will replace the original text")
        ' Three-way override rule: empty means no override, 0 or false turns Replace text off, and
        ' 1 or true turns it on.
        add("Settings_Tip_ReplaceText2Override", "Leave empty to not override the above value; use 0 or 'false' to disable and 1 or 'true' to enable 'Replace text' as a personal override")
        ' Paragraph format is kept by encoding it into the text unless Keep Format is selected,
        ' which takes priority.
        add("Settings_Tip_KeepParaFormat", "If selected, the basic formatting of each paragraph will be retained by encoding it into the text (takes time, but less time encoding HTML), unless 'Keep Format' is selected")
        add("Settings_Tip_KeepFormatCap", "If a text has more characters, then the format will not be retained (to prevent having to wait too long)")
        add("Settings_Tip_DoMarkupWord", "Whether a markup should be done for functions that change only parts of a text")
        add("Settings_Tip_DoMarkupOutlook", "Whether a markup should be done for functions that change only parts of a text")
        ' The helper, Word and Outlook tips repeat the code list 1 = Word compare, 2 = Simple
        ' Differ, 3 = diff in a window; the Outlook version spells it out a little longer.
        add("Settings_Tip_MarkupMethodHelper", "Which markup method to use: 1 = Word compare, 2 = Simple Differ, 3 = Diff shown in a window")
        add("Settings_Tip_MarkupMethodWord", "Which markup method to use: 1 = Word compare, 2 = Simple Differ, 3 = Diff shown in a window")
        ' An empty override keeps the central markup method; any other value is the personal
        ' choice, using the same 1 to 3 codes.
        add("Settings_Tip_MarkupMethodWordOverride", "Leave empty to not override the above value; otherwise enter the personal override value for 'markup method'")
        add("Settings_Tip_MarkupMethodOutlook", "Markup method to use: 1 = Compare using the Word compare function, 2 = Simple Differ, 3 = Simple Diff shown in a window")
        add("Settings_Tip_MarkupMethodOutlookOverride", "Leave empty to not override the above value; otherwise enter the personal override value for 'markup method'")
        add("Settings_Tip_MarkupDiffCap", "The maximum size of the text that should be processed using the Diff method (to avoid you having to wait too long)")
        add("Settings_Tip_MarkdownBubbles", "If selected, Word bubbles created by {0} will support Markdown formatting (if provided by the LLM)")  ' {0} replaced with APP_NAME
        add("Settings_Tip_PreCorrection", "Add prompting text that will be added to all basic requests (e.g., for special language tasks)")
        add("Settings_Tip_PostCorrection", "Add a prompt that will be applied to each result before it is further processed (slow!)")
        ' Languages are entered by their English names; the two numbered tips serve the two
        ' quick-access buttons and Settings_Tip_DefaultLanguage serves the single-button case.
        add("Settings_Tip_Language1", "The language (in English) that will be used for the first quick access button in the ribbon")
        add("Settings_Tip_Language2", "The language (in English) that will be used for the second quick access button in the ribbon")
        add("Settings_Tip_DefaultLanguage", "The language (in English) that will be used for the quick access button in the ribbon")
        add("Settings_Tip_ChatCap", "Use this to limit how many characters of your past chat discussion the chatbot will memorize (for saving costs and time)")
        add("Settings_Tip_DefaultPrefix", "You can define here the default prefix to use within 'Freestyle' if no other prefix is used (will be added automatically).")
        ' {Location} is literal text with braces, the placeholder name for prompts; like {Ignore},
        ' it would make String.Format throw if this tooltip were formatted.
        add("Settings_Tip_Location", "Provide location information (e.g., 'We are in Zurich, Switzerland') to be used in 'Freestyle', chatbot and some other prompts that contain {Location} to get more location specific results.")

        ' MARK: ribbon macros and dialog strings:
        add("Cmd_SelectText", "Please select the text to be processed.")
        ' Built from three parts: the first literal ends in ": " plus one quotation mark (the ""
        ' pair), "{0}" is the slot, and the last literal starts with another quotation mark. With
        ' {0} = net 30 days the message reads: ...document: "net 30 days". No change was made....
        add("Cmd_ReplaceTextTargetNotFound", "The text to replace was not found in the document: """ & "{0}" & """. No change was made. Please select the text to change, or rephrase your request quoting the text exactly as it appears in the document.")
        ' Two prompts for the target language, with and without examples in parentheses; the
        ' shorter one fits dialogs with less room.
        add("Cmd_EnterTargetLang", "Enter your target language (e.g., English, German, French):")
        add("Cmd_EnterTargetLangShort", "Enter your target language:")
        add("Cmd_TranslateTitle", "{0} Translate")  ' {0} replaced with APP_NAME
        ' Uses the ellipsis character after a space, like Settings_Configure.
        add("Cmd_ChooseStylePrompt", "Choose the style prompt to apply …")
        add("Cmd_CheckIINoSelection", "You have not selected any text. Do you instead want to analyze text from a document file or Powerpoint presentation?")  ' question mark
        ' "will abort" tells the user the command stops here; the next two entries use the same
        ' ending.
        add("Cmd_NoFileSelected", "No file has been selected - will abort.")
        add("Cmd_FileNoText", "The file you provided did not contain any text - will abort.")
        ' Shown when no usable path to the redaction instructions is found;
        ' Cmd_RedactionEditLocalOrCentral further down offers to create one.
        add("Cmd_NoRedactionPath", "No valid path found for redaction instructions.")

        ' MARK: Text (Shorten, Filibuster)
        add("Cmd_ContinueAsIs", "Continue as is")
        ' Names 'Word Helpers', the caption of Ribbon_Word_HelpersMenu_Label, as where to import
        ' text; rename both together.
        add("Cmd_NoTextToExplain", "There is no text I can explain. Open it or import it using 'Word Helpers'.")
        ' The extra parentheses around the literal only group it and do not change the value. {0}
        ' is the word count, {1} the percentage and {2} the words cut, so 400, 25 and 100 give:
        ' (it has 400 words; 25% will cut approx. 100 words).
        add("Cmd_ShortenInput", ("Enter the percentage by which your text should be shortened (it has {0} words; {1}% will cut approx. {2} words)"))
        add("Cmd_ShortenTitle", "{0} Shortener")  ' {0} replaced with APP_NAME
        ' The range 1 to 99 is only text here; if the accepted percentages change, this message
        ' must be edited to match.
        add("Cmd_ShortenInvalidPercent", "Please enter a valid percentage between 1 and 99.")  ' dot
        ' Filibuster
        add("Cmd_FilibusterInput", "Enter the number of words your filibuster shall have (your base text has {0} words)")
        add("Cmd_FilibusterTitle", "{0} Filibuster (Expand Text)")  ' {0} replaced with APP_NAME
        ' {0} and {1} are the lower and upper limits, so 300 and 2000 give: Please enter a range
        ' between 300 and 2000 words. The Argue Against entry below has the same text under its
        ' own key.
        add("Cmd_FilibusterInvalidRange", "Please enter a range between {0} and {1} words.")  ' dot
        ' ArgueAgainst
        add("Cmd_ArgueAgainstInput", "Enter the number of words your argument shall have:")  ' colon
        add("Cmd_ArgueAgainstTitle", "{0} Argue Against")  ' {0} replaced with APP_NAME
        add("Cmd_ArgueAgainstInvalidRange", "Please enter a range between {0} and {1} words.")  ' dot
        ' Asks for two names in the order old name, new name, separated by a comma;
        ' Cmd_SwitchPartyInvalid repeats the two-names-and-comma rule.
        add("Cmd_SwitchPartyInput", "Please provide the original party name and the new party name, separated by a comma (example: Elvis Presley, Taylor Swift):")
        add("Cmd_SwitchPartyTitle", "{0} Switch Party")  ' {0} replaced with APP_NAME
        add("Cmd_SwitchPartyInvalid", "Please enter two names separated by a comma.")  ' dot
        ' The parentheses around the literal only group it. {0} is the word count and {1} a
        ' proposed percentage, so 600 and 20 give: (the selected text has 600 words; the proposal
        ' 20%).
        add("Cmd_SummarizeInput", ("Enter the number of words your summary shall have (the selected text has {0} words; the proposal {1}%):"))
        add("Cmd_SummarizeTitle", "{0} Summarizer")  ' {0} replaced with APP_NAME
        ' {0} is the upper limit, so 600 gives: Please enter a valid word count between 1 and 600.
        add("Cmd_SummarizeInvalidCount", "Please enter a valid word count between 1 and {0}.")  ' dot
        ' The scope question goes with the two answer captions that follow: selection only, or
        ' entire document.
        add("Cmd_ScopeQuestion", "You have selected text. Shall only the selection be processed, or the entire document?")  ' question mark
        add("Cmd_ScopeSelectionOnly", "Selection only")
        add("Cmd_ScopeEntireDocument", "Entire document")
        ' Optional focus for the style analysis; the text says it may be left empty.
        add("Cmd_DefineMyStyleInstructions", "Anything the analysis should pay particular attention to? For example tone, salutation, sentence length or terminology. You can leave this empty.")
        add("Cmd_DefineMyStyleTitle", "{0} Define my writing style")  ' {0} replaced with APP_NAME

        ' MARK: Anonymize
        add("Cmd_SelectTextToAnonymize", "Please select a text to anonymize.")
        ' 'LocalModelPath' is the setting name written literally; renaming the setting does not
        ' update this message.
        add("Cmd_NoNERModelPath", "No path set for the NER model ('LocalModelPath').")

        ' MARK: DocII
        add("Cmd_OutlookResuming", "Outlook is resuming from sleep. Please try again in a few seconds.")

        ' MARK: Outlook_Main:
        add("Cmd_OpenEmailForEditing", "Please open an email for editing for using {0}.")
        add("Cmd_NoEmailSelected", "No email is selected.")  ' period
        ' Several selected emails are allowed only in Sumup mode; in every other case a single
        ' email is required.
        add("Cmd_MultipleEmailsSelected", "Multiple emails selected. Please select only one email when not using Sumup mode.")
        add("Cmd_NoneAreEmails", "None of the selected items are emails.")  ' period
        ' Covers the summary of unanswered or answered-but-unread mails; Cmd_SumupUnreadTitle in
        ' the Outlook main files section is the matching title.
        add("Cmd_NoUnansweredEmails", "No unanswered or answered-but-unread emails found in the selection.")  ' period
        add("Cmd_SelectedNotEmail", "The selected item is not an email.")  ' period
        ' FreestyleOutlook
        add("Cmd_UseOnlyWhenEditing", "You can only use this function when you are editing one (single) e-mail.")  ' period
        ' Two wordings for the same rule: a single email must be open for editing, and the second
        ' adds that no valid email item was found.
        add("Cmd_UseOnlyWithValidEmail", "You can only use this function when you are editing an e-mail (currently, there is no valid e-mail item).")  ' period
        add("Cmd_FreestyleCanceled", "Freestyle canceled.")
        add("Cmd_FreestyleTitle", "{0} Freestyle")  ' {0} replaced with APP_NAME
        ' StandardPromptsOutlook
        add("Cmd_NoFileObjectSelected", "No file object has been selected - will abort. You can try again (use Ctrl-P to re-insert your prompt).")

        ' MARK: Prompt injection
        add("Cmd_DocSafetyBlockTitle", "Document blocked for AI processing")
        add("Cmd_DocSafetyWarnTitle", "Suspicious document content detected")
        ' Shown when an attachment cannot be inspected before AI processing; the block and warn
        ' titles above head the other two outcomes.
        add("Cmd_DocSafetyUnsupportedFile", "This attachment cannot be safely inspected before AI processing and has been blocked.")

        ' MARK: Batch
        add("Cmd_BatchLineInput", "Please provide the starting line number at which the results should be inserted (1 for first line, 2 for second line etc.):")
        add("Cmd_BatchLineTitle", "{0} Freestyle Batch")  ' replaced with APP_NAME
        add("Cmd_BatchLineInvalid", "Please enter a valid line number.")  ' dot

        ' MARK: Excel
        add("Cmd_NoDirSelected", "No directory was selected or it does not exist.")  ' period
        ' "exiting" ends the value after a dash, the same pattern as the "will abort" messages.
        add("Cmd_NoWorksheetContent", "No content was found or an error occurred in gathering the additional worksheet(s) - exiting.")  ' dash
        ' The context is optional ("if any"), so an empty answer is allowed.
        add("Cmd_WriteNeatlyContext", "Please provide the context that should be taken into account, if any:")  ' colon
        add("Cmd_WriteNeatlyTitle", "{0} Write Neatly")  ' replaced with APP_NAME
        add("Cmd_ExcelSelectCells", "Please select the cells to be processed.")  ' dot
        ' Four slots: average words, maximum words, percentage and words cut on average. So 40,
        ' 120, 30 and 12 give: (the cells have of average 40 words and 120 at max; 30% will cut
        ' approx. 12 words in average).
        add("Cmd_ExcelShortenInput", "Enter the percentage by which the text of each selected cell should be shortened (the cells have of average {0} words and {1} at max; {2}% will cut approx. {3} words in average):")  ' colon

        ' MARK: Outlook_Commands:
        add("Cmd_DefineMyStyleUsername", "Please enter your name (will be used to identify your mails within mailchains):")  ' colon
        add("Cmd_DefineMyStyleUsernameTitle", "{0} Define my writing style (Outlook)")  ' replaced with APP_NAME
        add("Cmd_NoUsernameProvided", "No username provided - exiting.")  ' dash
        add("Cmd_NoOpenEmails", "No open emails were found. Please open all emails you want to include and try again.")
        ' The parentheses around the literal only group it. {0} is the name from the username
        ' prompt, placed between single quotes.
        add("Cmd_ProceedWithEmails", ("Proceed with these emails (the AI will get the full text and be instructed to learn only from those that refer to '{0}')?"))
        add("Cmd_DefineMyStyleAnalysis", ("The AI provided the following style analysis for {0} and the writing-style instruction derived from your email samples:"))  ' colon
        ' Starts with a doubled quote pair, so the value opens with a quotation mark and {0} is
        ' shown in quotes. With {0} = Save writing style it reads: "Save writing style" stores the
        ' style instruction....
        add("Cmd_DefineMyStyleSavePrompt", ("""{0}"" stores the style instruction from the end of the analysis in your Syravio account and copies the full report to the clipboard."))
        ' Button captions for choosing between an alternate and the primary option; each pairs a
        ' Yes/No word with what it does.
        add("Cmd_YesUseAlternate", "Yes, use alternate")
        add("Cmd_NoUsePrimary", "No, use primary")
        add("Cmd_ErrorOccurred", "An error occurred: {0}")  ' colon
        add("Cmd_CheckIITitle", "{0} Check for Personal Data")  ' replaced with APP_NAME
        add("Cmd_YesProceed", "Yes")
        ' Pairs with Cmd_YesProceed: Yes, or No with the current text.
        add("Cmd_NoProceedWithText", "No, proceed with this text")
        add("Cmd_PlainTextNotSupported", "This operation is not supported for plain text emails. Switch to HTML or RTF format.")  ' period
        ' Gives the user steps to recover (close, reopen, retry) before contacting support.
        add("Cmd_CannotAccessEditor", "This email's editor cannot be reached. Close the window, open the email again and retry. If it persists, contact support.")  ' period

        ' Outlook answers
        add("Cmd_AnswerInstructions", ("Please provide additional instructions for drafting an answer (or leave it empty for the most likely substantive response):"))  ' colon
        add("Cmd_AnswersTitle", "{0} Answers")  ' {0} replaced with APP_NAME
        ' Reply_Core
        add("Cmd_OpenEmailToUseFunction", "Please open an email to use this function.")  ' period
        ' Shown when the model's reply has no content to insert; Word_Processing_LLMNoContent is
        ' the Word wording of the same case.
        add("Cmd_LLMNoContent", "The LLM did not return any content to insert.")  ' period
        ' DefineMyWritingStyle
        add("Cmd_DefineMyStyleIntroOutlook", ("You are about to have {0} create a profile of your writing style from selected emails. There are five steps:" & vbCrLf & vbCrLf & "1. You enter your name (so your own mails are recognised within mail chains)." & vbCrLf & "2. All currently open emails (including those opened from .MSG files) are gathered as samples." & vbCrLf & "3. You can tell the analysis what to pay particular attention to (optional)." & vbCrLf & "4. You can review and amend the analysis, including the final style instruction." & vbCrLf & "5. The result is saved as a writing style in your Syravio account and is then available in Word, Outlook, the {0} app and chat."))  ' replaced with APP_NAME
        ' In the five-step intro just above, {0} appears twice, so a single argument fills both
        ' places; each vbCrLf ends a line and each vbCrLf & vbCrLf pair leaves an empty line.
        ' Cmd_DefineMyStyleIntroWord in the Word commands section is the Word version, with
        ' different first two steps.
        add("Common_Continue", "Continue")
        add("Cmd_EmailsToBeIncluded", "The following emails will be included:")  ' colon

        ' MARK: Clipboard handling
        add("Cmd_ModelNotConfiguredClipboard", "Your model ({0}) is not configured to process clipboard data (binary/object).")
        ' {0} appears twice between the colon and {1}. Passing a line break as {0} puts an empty
        ' line before the copied text in {1}.
        add("Cmd_ContentCopiedClipboard", "The content has been copied to the clipboard:{0}{0}{1}")
        ' Gives the manual way out when the clipboard is busy: select all and copy by keyboard, or
        ' edit and press OK.
        add("Cmd_ClipboardBusyEdit", "Clipboard is busy. You can copy the result below manually (Ctrl+A, Ctrl+C) or edit it and click OK:")
        add("Cmd_ClipboardSaveFailHint", "If copying still fails, the text will be saved to a temporary file.")
        ' {0} is the path of the temporary file the result was saved to; Cmd_ClipboardSaveFailHint
        ' above announces this fallback.
        add("Cmd_ClipboardLockedSaved", "Clipboard is locked. The result was saved to: {0}")
        add("Cmd_ClipboardLockedFailed", "Clipboard is locked and saving failed.")
        add("Cmd_EditedCopiedClipboard", "Your edited text has been copied to the clipboard.")
        add("Cmd_CouldNotAccessEditorClipboard", "Could not access the mail editor; result copied to clipboard instead.")
        add("Cmd_CouldNotAccessEditorBusy", "Could not access the mail editor; clipboard is busy. Copy manually or edit and press OK:")
        add("Cmd_WordDocFailed", "The Word document could not be created or the LLM output not inserted. Here is the result of the LLM (you can edit it):")
        add("Cmd_LLMResultEdit", "The LLM has provided the following result (you can edit it):")
        ' The three choices: original text, edited text, or Cancel, which puts nothing into the
        ' clipboard.
        add("Cmd_ClipboardInstructions", "You can choose whether you want to have the original text put into the clipboard or your text with any changes you have made. If you select Cancel, nothing will be put into the clipboard (without formatting).")
        add("Cmd_InsertClipboardErrorLocked", "InsertClipboard clipboard error (probably locked): {0}")
        ' Two slots, usually a kind and a message, for example: InsertClipboard failed:
        ' IOException: file in use.
        add("Cmd_InsertClipboardFailed", "InsertClipboard failed: {0}: {1}")

        ' MARK: Audio recordings
        add("Audio_TabLive", "Live")
        add("Audio_TabRecordings", "Recordings")
        add("Audio_RecordStart", "Record")
        add("Audio_Pause", "Pause")
        add("Audio_Resume", "Resume")
        add("Audio_StopSave", "Stop & save")
        add("Audio_Cancel", "Cancel")
        ' Empty-state line for the recordings list; "Tap Record" names the caption of
        ' Audio_RecordStart.
        add("Audio_EmptyState", "No recordings yet. Tap Record to start.")
        add("Audio_Play", "Play")
        add("Audio_StopPlay", "Stop")
        add("Audio_Rename", "Rename")
        add("Audio_Delete", "Delete")
        add("Audio_DeleteConfirm", "Delete this recording?")
        add("Audio_SendToChat", "Send to chat")
        ' Default recording name, where {0} distinguishes one recording from another, for example
        ' a number or a time.
        add("Audio_DefaultTitle", "Recording {0}")
        add("Audio_StatusRecording", "Recording {0}")
        ' Paused and recording statuses share one form: the state word, then {0}, for example a
        ' running time.
        add("Audio_StatusPaused", "Paused {0}")
        add("Audio_AttachTitle", "Attach a recording")
        add("Audio_PickerEmpty", "No saved recordings.")
        ' Uses the ellipsis character, like the other busy states in this table.
        add("Audio_PickerBusy", "Transcribing recording…")
        add("Audio_ErrPlayFailed", "Could not play recording: {0}")
        add("Audio_ErrSaveFailed", "Could not save recording: {0}")
        add("Audio_SendTo", "Send to")
        ' Title of the send-to dialog; Audio_SendTo is the shorter button caption that opens it.
        add("Audio_SendToTitle", "Send recording to…")
        add("Audio_TargetChat", "Chat")
        add("Audio_NoModels", "No chat models available.")
        ' One Transcribe label serves several hosts, while the tips are per host: Excel inserts
        ' into the active cell and Outlook into the email.
        add("Ribbon_Transcribe_Label", "Transcribe")
        add("Ribbon_Excel_Transcribe_ScreenTip", "Record or upload audio and insert the transcript into the active cell")
        add("Ribbon_Excel_Dictate_ScreenTip", "Speak to append text to the active cell")
        add("Ribbon_Outlook_Transcribe_ScreenTip", "Record or upload audio and insert the transcript into the email")
        add("Ribbon_Outlook_Dictate_ScreenTip", "Speak to insert text into the active email")
        ' Tip for the launcher that opens the Quick Access configuration whose texts are the
        ' QuickAccess entries further down.
        add("Ribbon_QuickAccessLauncher_ScreenTip", "Customize quick access buttons")

        ' MARK: Word DocCheck
        add("Word_DocCheck_NoPathsConfigured", "No DocCheck paths are configured or accessible. Please configure at least one path (using 'DocCheckPath' or 'DocCheckPathLocal').")
        add("Word_DocCheck_NoWordApp", "Word application was not found.")
        add("Word_DocCheck_TitleDocumentCheck", "{0} Document Check")
        add("Word_DocCheck_EditScriptFiles", "Edit Script Files")
        ' {0} is the file-name pattern of DocCheck scripts, shown in parentheses.
        ' Word_DocCheck_NoRuleSetsFound shows it between single quotes.
        add("Word_DocCheck_NoScriptFilesFound", "No DocCheck script files ({0}) found in the configured paths.")
        add("Word_DocCheck_SelectScript", "Select a DocCheck script to view or edit:")
        add("Word_DocCheck_ScriptsTitle", "{0} DocCheck Scripts")
        ' Two slots: {0} is the app name in the title pattern and {1} the script name in quotes.
        add("Word_DocCheck_ScriptEditorTitle", "{0} DocCheck Script '{1}':")
        add("Word_DocCheck_ErrorListingScripts", "Error while listing DocCheck scripts:")
        add("Word_DocCheck_NoTextToAnalyze", "There is no text to analyze.")
        ' Asks before widening the analysis to the whole document; Word_DocCheck_NoTextToAnalyze
        ' covers a document with no text at all.
        add("Word_DocCheck_SelectEntireDocument", "Select entire document for analysis?")
        add("Word_DocCheck_NoRuleSetsFound", "No DocCheck rule sets were found. Place files named '{0}' into your configured path(s).")
        ' The parameter labels of the DocCheck dialog: rule set, one-clause mode, context, bubble
        ' output, summary, other instructions and output language.
        add("Word_DocCheck_ParamRuleSet", "Rule Set to use")
        add("Word_DocCheck_ParamOneClause", "Check as only one clause")
        add("Word_DocCheck_ParamAddContext", "Add additional context")
        add("Word_DocCheck_ParamBubbles", "Output as Word bubbles")
        add("Word_DocCheck_ParamSummary", "Bubbles multiclause summary")
        add("Word_DocCheck_ParamOtherInstructions", "Other instructions")
        add("Word_DocCheck_ParamOutputLanguage", "Language of output")
        add("Word_DocCheck_ParamsPrompt", "Please set the DocCheck parameters:")
        add("Word_DocCheck_Title", "{0} DocCheck")
        ' The three abort messages that follow use the same "- will abort" ending.
        add("Word_DocCheck_RuleSetNotResolved", "Selected rule set could not be resolved (check file with rules) - will abort.")
        add("Word_DocCheck_NoRuleSetSelected", "No rule set was selected - will abort.")
        add("Word_DocCheck_NoAdditionalContent", "No content was found or an error occurred in gathering the additional document(s) - will abort.")
        add("Word_DocCheck_ErrorGatheringDocs", "An error occurred gathering the additional document(s) ({0}) - will abort.")
        add("Word_DocCheck_NoOtherDocuments", "There are no other documents to add - will abort.")
        add("Word_DocCheck_SelectionNotAvailable", "Word selection is not available.")
        add("Word_DocCheck_ErrorProcedure", "Error in DocCheck procedure: ")
        ' Two slots, a folder and a reason, for example: Failed to enumerate files in 'Rules':
        ' access denied.
        add("Word_DocCheck_ErrorEnumerateFiles", "Failed to enumerate files in '{0}': {1}")
        add("Word_DocCheck_ErrorParseFile", "Failed to parse '{0}': {1}")
        add("Word_DocCheck_OneClauseNotSupported", "The selected rule set does not work with the option 'Check as only one clause' - aborting.")
        add("Word_DocCheck_AnalysisCompleted", "DocCheck analysis completed.")
        add("Word_DocCheck_OneClauseFailed", "DocCheck 'One Clause' run failed: ")
        ' Describes the accepted rule-set shapes: a JSON object with 'Records', or an array or
        ' object that itself holds records.
        add("Word_DocCheck_NoValidRecords", "This rule set contains no valid records. Expected a JSON object with 'Records', or an array/object representing records.")
        add("Word_DocCheck_DebugRecordJsons", "Debug Info - RecordJsons: {0}")
        ' Two progress forms: a first step that shows 0 of the total rules, and a general count,
        ' for example "Analyzing 12 rules...".
        add("Word_DocCheck_ProgressRuleZeroOf", "Analyzing rule 0 of {0}")
        add("Word_DocCheck_ProgressAnalyzingRules", "Analyzing {0} rules...")
        ' Prefix ending in ": ". Joined with Word_DocCheck_NoServiceResult, which starts in lower
        ' case, it reads: DocCheck could not be completed: the AI service returned no result.
        add("Word_DocCheck_CouldNotComplete", "DocCheck could not be completed: ")
        add("Word_DocCheck_NoServiceResult", "the AI service returned no result.")
        add("Word_DocCheck_ProgressFinalReport", "Creating final report...")
        ' Prefix with a trailing space; the time is joined directly after it.
        add("Word_DocCheck_AnalysisTime", "Analysis time: ")
        add("Word_DocCheck_ProgressSummary", "Creating summary...")
        add("Word_DocCheck_AnalysisCompletedComments", "DocCheck analysis completed - check out the comments added (if any).")
        add("Word_DocCheck_MultiClauseFailed", "DocCheck 'Multi Clause' run failed: ")
        ' Starts with a space so it can be appended to another message, for example "DocCheck
        ' analysis completed. (Elapsed: 00:42)".
        add("Word_DocCheck_Elapsed", " (Elapsed: {0})")
        add("Word_DocCheck_FindingsIntro", "The DocCheck resulted in the following findings:")
        add("Word_DocCheck_PaneTitle", "DocCheck Findings")

        ' MARK: Document Style
        add("Word_DocStyle_NoPathsWarning", "Warning: Neither 'DocStylePath' nor 'DocStylePathLocal' is configured. The file will be saved to your Desktop.")
        add("Word_DocStyle_SaveLocationQuestion", "Where do you want to save the style template?")
        add("Word_DocStyle_SaveCentral", "Central (shared)")
        add("Word_DocStyle_SaveLocal", "Local (personal)")
        ' The DocStyle window titles all follow "{0} - ...", where {0} comes first, as with
        ' Word_DocStyle_TemplateNameTitle and the rest.
        add("Word_DocStyle_SaveLocationTitle", "{0} - Save Location")
        add("Word_DocStyle_TemplateNamePrompt", "Enter a name for this style template:")
        add("Word_DocStyle_TemplateNameTitle", "{0} - Style Template Name")
        ' The exists message and the overwrite question that follows are shown together with the
        ' Overwrite caption and the File Exists title.
        add("Word_DocStyle_TemplateExists", "A style template with this name already exists.")
        add("Word_DocStyle_OverwriteQuestion", "Do you want to overwrite it?")
        add("Word_DocStyle_Overwrite", "Overwrite")
        add("Word_DocStyle_FileExistsTitle", "{0} - File Exists")
        add("Word_DocStyle_CouldNotSaveFile", "Could not save file: {0}")
        add("Word_DocStyle_TemplateCreated", "Style template '{0}' has been created successfully.")
        add("Word_DocStyle_TemplateLocation", "Location: {0}")
        add("Word_DocStyle_EditTemplateQuestion", "Would you like to edit the template now?")
        ' {0} is the number of styles that could not be named. 'userStyleName' and 'whenToApply'
        ' are literal field names, and the text shows the expected source format 'STYLE NAME:
        ' description...'.
        add("Word_DocStyle_TipUnparsedStyles", "Tip: {0} style(s) could not be auto-named. Edit the 'userStyleName' and 'whenToApply' fields for these styles. Use format 'STYLE NAME: description...' in your source paragraphs for automatic parsing.")
        add("Word_DocStyle_EditTemplate", "Edit Template")
        add("Word_DocStyle_TemplateCreatedTitle", "{0} - Style Template Created")
        add("Word_DocStyle_TemplateEditorTitle", "{0} - Style Template '{1}'")
        add("Word_DocStyle_ErrorExtracting", "Error extracting paragraph styles: {0}")
        ' Same setting names as the warning at the top of this section; here they end with "in
        ' your INI file".
        add("Word_DocStyle_NoPathsConfigured", "No style template paths are configured. Please configure 'DocStylePath' or 'DocStylePathLocal' in your INI file.")
        add("Word_DocStyle_NoSelectionQuestion", "You have not selected any text. Do you want to apply the style template to the entire document?")
        add("Word_DocStyle_YesEntireDocument", "Yes, entire document")
        add("Word_DocStyle_ApplyTitle", "{0} - Apply Style Template")
        add("Word_DocStyle_NoTemplatesFound", "No valid style templates found. Create templates using 'Extract Style Template' and save them as '{0}' files.")
        add("Word_DocStyle_ParamTemplate", "Style Template")
        add("Word_DocStyle_ParamApplyStyleDefs", "Create/update Word styles from template")
        add("Word_DocStyle_ParamPreview", "Preview each change")
        add("Word_DocStyle_ParamUseConfidence", "Use confidence threshold")
        ' The confidence threshold is given in percent, 0 to 100, and is used only with the
        ' confidence option on the line before it.
        add("Word_DocStyle_ParamConfidenceThreshold", "Confidence threshold (0-100%)")
        add("Word_DocStyle_ParamProcessTables", "Process table cells")
        add("Word_DocStyle_ParamFastMode", "Apply only style, no text updating (faster, safer)")
        ' Three list-reset modes, in order: off, rule-based and LLM-assisted.
        ' Word_DocStyle_ParamListReset is their shared label.
        add("Word_DocStyle_ListResetOff", "Off")
        add("Word_DocStyle_ListResetRuleBased", "Rule-based (after non-list paragraphs)")
        add("Word_DocStyle_ListResetLLM", "LLM-assisted (semantic analysis)")
        add("Word_DocStyle_ParamListReset", "List numbering reset")
        ' The 0 option means outline levels are never treated as headings; it is the first choice
        ' for the heading-levels parameter on the next line.
        add("Word_DocStyle_HeadingLevelNever", "0 (never treat outline levels as headings)")
        add("Word_DocStyle_ParamHeadingMax", "Maximum heading levels (rule-based reset)")
        add("Word_DocStyle_ParamDocumentContext", "Document context (optional)")
        add("Word_DocStyle_ParamTrackChanges", "Apply in Track Changes")
        ' The inline restore needs Track Changes, which the option on the line before turns on.
        add("Word_DocStyle_ParamRestoreInline", "Restore in-para formatting (requires Track Changes)")
        add("Word_DocStyle_ParamRemoveEmpty", "Remove empty paragraphs after styling")
        add("Word_DocStyle_ParamShowReport", "Show report at end")
        add("Word_DocStyle_ConfigurePrompt", "Configure Style Template Application:")
        add("Word_DocStyle_TemplateNotResolved", "Selected style template could not be resolved.")
        add("Word_DocStyle_CouldNotReadTemplate", "Could not read template file: {0}")
        add("Word_DocStyle_InvalidJson", "Invalid JSON in template file: {0}")
        add("Word_DocStyle_ReportIntro", "Style Template Application Complete")
        add("Word_DocStyle_ReportClipboardNote", "The report has been copied to your clipboard.")
        add("Word_DocStyle_ReportTitle", "{0} - Application Report")
        add("Word_DocStyle_ErrorApplying", "Error applying style template: {0}")
        add("Word_DocStyle_ProgressTitle", "{0} - Applying Styles")
        add("Word_DocStyle_ProgressApplying", "Applying styles...")
        add("Word_DocStyle_ProgressProcessingPara", "Processing paragraph {0} of {1}")
        ' Three slots: user style, its normalized form and the Word style, for example: Apply user
        ' style 'Body' (normalized: 'body') (Word style: 'Normal') to this paragraph?
        add("Word_DocStyle_PreviewQuestion", "Apply user style '{0}' (normalized: '{1}') (Word style: '{2}') to this paragraph?")
        add("Word_DocStyle_PreviewConfidence", "Confidence: {0}%")
        ' {0} is the start of the paragraph text, and the literal dots after it mark it as
        ' shortened.
        add("Word_DocStyle_PreviewText", "Text: {0}...")
        add("Word_DocStyle_PreviewSkip", "Skip")
        add("Word_DocStyle_PreviewTitle", "{0} - Preview")
        add("Word_DocStyle_PreviewClosedNoSelection", "You closed the preview dialog without making a selection.")
        ' Asks what to do after the preview dialog was closed without a choice; the answers are
        ' continue without preview, or abort.
        add("Word_DocStyle_ContinueOrAbort", "Do you want to continue applying styles without individual preview, or abort the operation?")
        add("Word_DocStyle_ContinueWithoutPreview", "Continue without preview")
        add("Word_DocStyle_ContinueTitle", "{0} - Continue?")
        ' {0} is the number of Word styles from the template; the update warning and question that
        ' follow decide whether they are overwritten.
        add("Word_DocStyle_AllStylesExist", "All {0} Word styles from the template already exist in this document.")
        ' Warns against applying DocStyle templates twice because updated styles can pile up
        ' formatting changes.
        add("Word_DocStyle_UpdateStylesWarning", "Updating existing styles may cause formatting issues if applied multiple times (also, for the same reason, do not apply DocStyle templates twice).")
        add("Word_DocStyle_UpdateStylesQuestion", "Do you want to update the existing styles anyway?")
        add("Word_DocStyle_YesUpdateStyles", "Yes, update styles")
        add("Word_DocStyle_NoSkipStyleUpdate", "No, skip style update")
        add("Word_DocStyle_StyleUpdateTitle", "{0} - Style Update")

        ' MARK: Word compare selection helper
        add("Word_Helpers_Compare_Title", "{0} Compare")
        add("Word_Helpers_Compare_WordNotRunning", "Microsoft Word is not running or cannot be accessed.")
        add("Word_Helpers_Compare_NoWordApp", "Unable to access the Word application.")
        add("Word_Helpers_Compare_NoDocumentOpen", "No document is open in Word.")
        add("Word_Helpers_Compare_NoActiveDocument", "No active document detected in Word.")
        add("Word_Helpers_Compare_NoOtherDocument", "No other open document found to compare against. To compare text selections, first select text in the document.")
        ' Two fallback names for a document in the selection list: one for an unnamed document and
        ' one for when no name can be read.
        add("Word_Helpers_Compare_UnnamedDocument", "(unnamed document)")
        add("Word_Helpers_Compare_UnknownDocument", "(document)")
        add("Word_Helpers_Compare_SelectDocument", "Select the document to compare with:")
        add("Word_Helpers_Compare_NoComparisonDocument", "Word did not produce a comparison document.")
        add("Word_Helpers_Compare_NoComparisonResult", "Word did not produce a comparison result.")
        add("Word_Helpers_Compare_BtnSummarizeChanges", "Summarize Changes")
        add("Word_Helpers_Compare_BtnSendToPdf", "Send to PDF")
        add("Word_Helpers_Compare_BtnCopyToClipboard", "Copy to Clipboard")
        add("Word_Helpers_Compare_BtnSendToDocument", "Send to Document")
        add("Word_Helpers_Compare_BtnCompareSelected", "Compare Selected")
        add("Word_Helpers_Compare_BtnSelectionReady", "Selection Ready")
        ' Messages after the comparison window is open: the file is gone, copied, or failed to
        ' copy or to open.
        add("Word_Helpers_Compare_FileNoLongerAvailable", "The comparison file is no longer available.")
        add("Word_Helpers_Compare_CopiedToClipboard", "Comparison copied to clipboard with formatting. You can now paste it into any Word document.")
        add("Word_Helpers_Compare_CopyFailed", "Failed to copy to clipboard: {0}")
        add("Word_Helpers_Compare_OpenInWordFailed", "Failed to open in Word: {0}")
        add("Word_Helpers_Compare_ActiveTitle", "{0} Word Active Compare")
        add("Word_Helpers_Compare_SelectionTitle", "{0} Text Selection Compare")
        add("Word_Helpers_Compare_Failed", "Comparison failed: {0}")
        add("Word_Helpers_Compare_SelectedFailed", "Failed to compare selected text: {0}")
        add("Word_Helpers_Compare_SelectedStep1Title", "{0} Compare Selected - Step 1")
        add("Word_Helpers_Compare_SelectedStep2Title", "{0} Compare Selected - Step 2")
        ' The two-step compare asks for the first range, then the second;
        ' Word_Helpers_Compare_SelectSecondRangeWithCount is the variant that shows the first
        ' range's length.
        add("Word_Helpers_Compare_SelectFirstRange", "Please select the FIRST text range to compare in any open document, then click 'Selection Ready'.")
        add("Word_Helpers_Compare_SelectSecondRange", "First selection captured. Now please select the SECOND text range to compare (can be in the same or different document), then click 'Selection Ready'.")
        ' Built with vbCrLf & vbCrLf, which leaves one empty line between the count line and the
        ' next instruction. With {0} = 120 the first line reads: First selection captured (120
        ' characters).
        add("Word_Helpers_Compare_SelectSecondRangeWithCount", "First selection captured ({0} characters)." & vbCrLf & vbCrLf & "Now please select the SECOND text range to compare (can be in the same or different document), then click 'Selection Ready'.")
        add("Word_Helpers_Compare_NoFirstSelection", "No text was selected for the first range. Operation cancelled.")
        add("Word_Helpers_Compare_NoSecondSelection", "No text was selected for the second range. Operation cancelled.")
        add("Word_Helpers_Compare_RangesIdentical", "The two selected text ranges are identical. No differences to show.")
        ' Self-compare needs an even, non-zero number of non-empty paragraphs: with 4 paragraphs,
        ' two are compared against the other two; with 3 or 0 this message is shown.
        add("Word_Helpers_Compare_UnevenParagraphs", "The number of non-empty paragraphs in the selection is uneven or zero. Please select an even number of non-empty paragraphs.")
        add("Word_Helpers_Compare_HalvesWindowTitle", "These are the differences of the second (set of) paragraph(s) of the text selected:")

        ' MARK: Words Helpers => PDF Export
        add("Word_Helpers_Pdf_ExportTitle", "{0} Export to PDF")
        add("Word_Helpers_Pdf_HtmlNotAvailable", "Comparison HTML file is not available.")
        add("Word_Helpers_Pdf_DocNotAvailable", "Comparison document is not available.")
        ' The PDF path prompt comes in two forms: one line with the hint in parentheses, or the
        ' prompt and Word_Helpers_Pdf_EnterPathHint as separate entries.
        add("Word_Helpers_Pdf_EnterPathInline", "Enter the full path and filename for the PDF (You can change the filename or the entire path):")
        add("Word_Helpers_Pdf_EnterPath", "Enter the full path and filename for the PDF:")
        add("Word_Helpers_Pdf_EnterPathHint", "(You can change the filename or the entire path)")
        ' vbCrLf & vbCrLf pairs put the path on its own line with empty lines around it before the
        ' question.
        add("Word_Helpers_Pdf_ExportSuccess", "PDF exported successfully to:" & vbCrLf & vbCrLf & "{0}" & vbCrLf & vbCrLf & "Do you want to open it now?")
        add("Word_Helpers_Pdf_BtnYesOpen", "Yes, open PDF")
        add("Word_Helpers_Pdf_CouldNotOpen", "Could not open PDF: {0}")
        add("Word_Helpers_Pdf_ExportFailed", "Failed to export PDF: {0}")

        ' MARK: Word_Helpers => flatten PDF
        add("Word_Helpers_Flatten_Title", "{0} Flatten PDF to Images")
        add("Word_Helpers_Flatten_DragDropLabel", "Select a PDF file or folder containing PDFs to flatten")
        ' {0} is the file type, for example '.docx'.
        add("Word_Helpers_Flatten_UnsupportedFileType", "File type '{0}' is not supported. Only PDF files can be flattened.")
        add("Word_Helpers_Flatten_IncludeSubdirs", "Do you want to include PDF files from subdirectories?")
        add("Word_Helpers_Flatten_NoPdfFound", "No PDF files found in the selected directory.")
        add("Word_Helpers_Flatten_ConfirmManyFiles", "The directory contains {0} PDF files to process. Continue?")
        add("Word_Helpers_Flatten_OutputLocation", "Where should the flattened PDF files be saved?")
        ' {0} is the subdirectory name, in single quotes; the other choice keeps the original
        ' folder and adds the '_flat' suffix.
        add("Word_Helpers_Flatten_BtnInSubdirectory", "In a subdirectory '{0}'")
        add("Word_Helpers_Flatten_BtnSameLocation", "Same location as original files (with '_flat' suffix)")
        ' The DPI prompt is followed by three bullet lines (150, 200 and 300); all three fall
        ' inside the 72 to 600 range named in Word_Helpers_Flatten_InvalidDpi.
        add("Word_Helpers_Flatten_DpiPrompt", "Enter the output DPI (dots per inch):")
        add("Word_Helpers_Flatten_Dpi150", "• 150 DPI = Smaller files, lower quality (not recommended for OCR)")
        add("Word_Helpers_Flatten_Dpi200", "• 200 DPI = Balanced size/quality (minimum for reliable OCR)")
        add("Word_Helpers_Flatten_Dpi300", "• 300 DPI = High quality, larger files (recommended for OCR)")
        ' The range 72 to 600 is text only; it must be edited by hand if the accepted DPI range
        ' changes.
        add("Word_Helpers_Flatten_InvalidDpi", "Invalid DPI value. Please enter a number between 72 and 600.")
        add("Word_Helpers_Flatten_ProgressStart", "Starting PDF flattening...")
        add("Word_Helpers_Flatten_SummarySuccess", "Successfully flattened: {0} file(s)")
        add("Word_Helpers_Flatten_SummaryDpi", "Output DPI: {0}")
        ' Word_Helpers => convert to TXT
        add("Word_Helpers_Convert_Title", "{0} Convert to Text")
        add("Word_Helpers_Convert_DragDropLabel", "Select a file or folder to convert to text")
        add("Word_Helpers_Convert_UnsupportedFileType", "File type '{0}' is not supported for text extraction.")
        add("Word_Helpers_Convert_NoSupportedFiles", "No supported files found in the selected directory.")
        ' Starts with a space and sits in parentheses, so it can be appended to a sentence, for
        ' example: No supported files found. (2 unsupported file(s) were ignored.)
        add("Word_Helpers_Convert_UnsupportedIgnored", " ({0} unsupported file(s) were ignored.)")
        add("Word_Helpers_Convert_ProgressStart", "Starting text extraction...")
        add("Word_Helpers_Convert_SummarySuccess", "Successfully converted: {0} file(s)")
        ' One output file gets the singular line with {0}; several get the heading
        ' Word_Helpers_Convert_SummaryOutputFiles followed by a list.
        add("Word_Helpers_Convert_SummaryOutputFile", "Output file: {0}")
        add("Word_Helpers_Convert_SummaryOutputFiles", "Output files:")
        add("Word_Helpers_Convert_SummarySkipped", "Skipped (empty content): {0} file(s)")
        add("Word_Helpers_Convert_SummaryUnsupported", "Unsupported file types (ignored): {0} file(s)")
        add("Word_Helpers_Convert_InsertedIntoDocument", "Inserted extracted text into the current document.")
        add("Word_Helpers_Convert_InsertFailed", "Could not insert extracted text into the current document: {0}")
        add("Word_Helpers_Convert_NoWordSelection", "No active Word selection is available.")
        add("Word_Helpers_Convert_DialogTitle", "Convert to text")
        add("Word_Helpers_Convert_DialogSubtitle", "Extract readable text from the selected file.")
        add("Word_Helpers_Convert_SelectedSource", "Selected source")
        add("Word_Helpers_Convert_ChooseOutput", "Choose output")
        ' The two output options, save .txt files or insert into the document, each have a
        ' description line. The insert option also has a disabled description for when several
        ' files are chosen.
        add("Word_Helpers_Convert_OptSaveFiles", "Save .txt file(s)")
        add("Word_Helpers_Convert_OptSaveFilesDesc", "Create text file output that can be used outside Word.")
        add("Word_Helpers_Convert_OptInsert", "Insert into document")
        add("Word_Helpers_Convert_OptInsertDesc", "Put the extracted text at the current Word cursor.")
        add("Word_Helpers_Convert_OptInsertDisabledDesc", "Available only when one file is selected.")
        add("Word_Helpers_Convert_BtnConvert", "Convert")
        ' At least one of the two output options has to be chosen.
        add("Word_Helpers_Convert_NoOutputSelected", "Choose at least one output target: save .txt file(s) or insert into the document.")
        add("Word_Helpers_FailedCreateOutputDir", "Failed to create output directory: {0}")
        ' Three slots: position, total and file name, for example: Processing file 2 of 10:
        ' contract.pdf.
        add("Word_Helpers_ProgressProcessingFile", "Processing file {0} of {1}: {2}")
        add("Word_Helpers_SummaryCancelled", "Operation was cancelled by user.")
        add("Word_Helpers_SummaryOutputDir", "Output directory: {0}")
        add("Word_Helpers_SummaryFailed", "Failed: {0} file(s)")
        ' Two leading spaces indent the line under a list; {0} is the number of items not shown,
        ' for example "  ... and 5 more".
        add("Word_Helpers_SummaryAndMore", "  ... and {0} more")
        add("Word_Helpers_SummaryLogCopied", "(Detailed log copied to clipboard)")
        add("Word_Helpers_OperationAborted", "Operation aborted.")
        ' Scope and location fragments without a final period, to be put into other sentences, for
        ' example a no-matches message ending in "{1}." gives "... in the document.".
        add("Word_Helpers_ScopeEntireDocument", "the entire document")
        add("Word_Helpers_ScopeSelectedText", "the selected text")
        add("Word_Helpers_DocRefDocument", "in the document")
        add("Word_Helpers_DocRefSelectedText", "in the selected text")
        ' Word_Helpers => summarize changes
        add("Word_Helpers_Summary_Title", "{0} Change Summary")
        add("Word_Helpers_Summary_DialogTitle", "{0} Summarize Changes")
        add("Word_Helpers_Summary_Failed", "Failed to summarize changes: {0}")
        add("Word_Helpers_Summary_LlmError", "Error calling LLM: {0}")
        add("Word_Helpers_Summary_AiServiceError", "Error calling the AI service: {0}")
        ' Shown when a change summary is already being prepared, so a second one does not start
        ' alongside it.
        add("Word_Helpers_Summary_AlreadyRunning", "A change summary is already being prepared. Please wait for it to finish.")
        ' The 60-minute rule for comments appears here and again in
        ' Word_Helpers_Summary_CoveringAll; both must change together. vbCrLf & vbCrLf leaves an
        ' empty line before the line with {0}.
        add("Word_Helpers_Summary_DatePrompt", "Enter the earliest date for changes to include (leave empty to include all tracked changes and only comments made not older than 60 minutes before the first change)." & vbCrLf & vbCrLf & "Changes from {0} will be analyzed.")
        add("Word_Helpers_Summary_InvalidDate", "Invalid date format. Operation aborted.")
        add("Word_Helpers_Summary_StatusAnalyzing", "{0}: Analyzing tracked changes…")
        ' Starts with a space and is put into {0} of the no-revisions message on the next line,
        ' which has no space before {0}. With a date it reads "No revisions or comments found on
        ' or after 2024-01-01 in the document."; with an empty {0} it reads "No revisions or
        ' comments found in the document.".
        add("Word_Helpers_Summary_DateInfoSuffix", " on or after {0}")
        add("Word_Helpers_Summary_NoRevisionsFound", "No revisions or comments found{0} in {1}.")
        add("Word_Helpers_Summary_CoveringFromDate", "Covering changes/comments from {0} onwards in {1}")
        ' {0} is the scope, and the 60 minutes repeat the rule from the date prompt above.
        add("Word_Helpers_Summary_CoveringAll", "Covering all tracked changes in {0} (and comments not older than 60 minutes before the first change)")
        ' Word_Helpers => Content Controls
        add("Word_Helpers_ContentControls_ConfirmAll", "No text selection detected. Do you want to remove ALL content controls in the entire document?")
        add("Word_Helpers_ContentControls_Removed", "Successfully removed {0} content control(s). Text and formatting were preserved.")
        add("Word_Helpers_ContentControls_Error", "Error while removing content controls: {0}")
        ' Shown when the document is protected; Word_Helpers_ContentControls_Error covers other
        ' failures.
        add("Word_Helpers_ContentControls_DocProtected", "Document is protected; cannot remove content controls.")
        add("Word_Helpers_ContentControls_NoRange", "Selection range is not available.")
        ' Word_Helpers => Accept Format Changes
        add("Word_Helpers_AcceptFormat_NoRevisions", "No revisions found {0}. Note: Formatting embedded in insert/delete revisions would also count as those insert/delete changes.")
        add("Word_Helpers_AcceptFormat_Splash", "Accepting formatting-only revisions... press 'Esc' to abort")
        add("Word_Helpers_AcceptFormat_AbortedByUser", "Operation aborted by user (Esc).")
        ' The two abort messages split on whether any formatting revision was accepted before Esc
        ' was pressed.
        add("Word_Helpers_AcceptFormat_AcceptedBeforeAbort", "{0} formatting revision(s) were accepted before abort.")
        add("Word_Helpers_AcceptFormat_NoneBeforeAbort", "No formatting revisions were accepted before abort.")
        ' Two slots: a count and a scope, for example: 7 formatting revision(s) in the selected
        ' text (including paragraph numbering) have been accepted.
        add("Word_Helpers_AcceptFormat_Accepted", "{0} formatting revision(s) {1} (including paragraph numbering) have been accepted.")
        add("Word_Helpers_AcceptFormat_NonePure", "No pure formatting revisions were found {0}.")
        ' {0} counts the insertion, deletion and move revisions left over. Their formatting cannot
        ' be accepted on its own, which the note below says again.
        add("Word_Helpers_AcceptFormat_StructuralRemain", "{0} insertion/deletion/move revision(s) remain. Some formatting applied during those changes cannot be accepted separately.")
        add("Word_Helpers_AcceptFormat_NoteEmbedded", "Note: If formatting was applied during text insertions/deletions/moves, it is part of those tracked text changes and cannot be accepted without accepting the text change itself.")
        ' Word_Helpers regex search and replace
        add("Word_Helpers_Regex_Title", "Regex Search & Replace")
        add("Word_Helpers_Regex_PatternPrompt", "Step 1: Enter your Regex pattern(s), one per line (more info about Regex: regexhelp.example/regexinfo):")
        ' The option letters map to .NET RegexOptions: i IgnoreCase, m Multiline, s Singleline, c
        ' Compiled, r RightToLeft and e ExplicitCapture. The Excel regex prompt lists the same
        ' letters.
        add("Word_Helpers_Regex_OptionsPrompt", "Enter regex option(s) (i for IgnoreCase, m for Multiline, s for Singleline, c for Compiled, r for RightToLeft, e for ExplicitCapture):")
        ' Leaving the replacement empty or cancelling turns the run into a search for the first
        ' hit; the Excel variant of this prompt does not offer that.
        add("Word_Helpers_Regex_ReplacementPrompt", "Step 2: Enter your replacement text(s), one on each line, matching to your pattern(s) (leave empty or cancel to only search for the first hit):")
        ' Patterns and replacement lines pair up by position, so three patterns need three
        ' replacement lines. Any other count aborts before anything is replaced.
        add("Word_Helpers_Regex_CountMismatch", "The number of regex patterns does not match the number of replacement lines. Aborting without any replacements done.")
        ' Two slots: the pattern and the parser's reason, for example: Your regex pattern '[a-' is
        ' invalid (Unterminated [] set). Aborting....
        add("Word_Helpers_Regex_InvalidPattern", "Your regex pattern '{0}' is invalid ({1}). Aborting without any replacements done.")
        add("Word_Helpers_Regex_NoMatches", "No matches found for '{0}' {1}.")
        ' {1} is a location fragment such as Word_Helpers_DocRefSelectedText, so 4 gives: 4
        ' replacement(s) made in the selected text.
        add("Word_Helpers_Regex_ReplacementsMade", "{0} replacement(s) made {1}.")
        add("Word_Helpers_Regex_SearchComplete", "Search complete. No replacements were made.")

        ' MARK: Word_Helpers Utility Functions:
        ' Tells the time span of all markups between the first and the last markup
        add("Word_Helpers_TimeSpan_UserPrompt", "Please enter the name of the user (leave empty for all users):")
        ' An empty answer means no date filter, just as an empty user name in the prompt above
        ' means all users.
        add("Word_Helpers_TimeSpan_DatePrompt", "Please enter the earliest date (and time, if you wish) to consider (leave empty for no filter):")
        add("Word_Helpers_TimeSpan_InvalidDate", "Improper date/time format - will abort.")
        ' Three slots for days, hours and minutes, so 1, 3 and 5 give: 1 days, 3 hours, 5 minutes.
        add("Word_Helpers_TimeSpan_Format", "{0} days, {1} hours, {2} minutes")
        add("Word_Helpers_TimeSpan_UsersInvolved", "Users involved:")
        add("Word_Helpers_TimeSpan_User", "User: {0}")
        add("Word_Helpers_TimeSpan_EarliestConsidered", "Earliest considered: {0}")
        add("Word_Helpers_TimeSpan_FirstMarkup", "First markup/comment: {0}")
        add("Word_Helpers_TimeSpan_LastMarkup", "Last markup/comment: {0}")
        add("Word_Helpers_TimeSpan_Span", "Time span: {0}")
        add("Word_Helpers_TimeSpan_NoMarkups", "No markups or comments found {0}.")
        ' Two slots: the user name in quotes and a scope fragment.
        add("Word_Helpers_TimeSpan_NoMarkupsForUser", "No markups or comments found for user '{0}' {1}.")
        ' These three error texts name internal routines as plain text; renaming a routine does
        ' not update them.
        add("Word_Helpers_TimeSpan_Error", "Error in CalculateUserMarkupTimeSpan: {0}")
        add("Word_Helpers_RevisionsExtract_Error", "Unexpected error in RevisionsExtract: {0}")
        add("Word_Helpers_FormatRuns_Error", "Unexpected error in ExtractWordFormatRuns: {0}")

        ' MARK: ContextSearch
        add("Word_ContextSearch_Intro", "Context Search finds passages that match what you describe – even when they use completely different words." & vbCrLf & "Just describe in your own words what the passage should be about, for example 'rules on notice periods'. Every passage found is marked with a comment.")
        add("Word_ContextSearch_ParamQuery", "Search term or description")
        add("Word_ContextSearch_ParamMethod", "Type of search")
        add("Word_ContextSearch_ParamNextOnly", "Only the next passage after the cursor")
        ' Three search types: thorough with AI, and two quick ones without AI (similar wording and
        ' same words). The labels say which one takes longer.
        add("Word_ContextSearch_MethodAI", "Thorough – the AI reads the whole document (takes longer)")
        add("Word_ContextSearch_MethodSimilar", "Quick – find similar wording (without AI)")
        add("Word_ContextSearch_MethodKeywords", "Quick – find the same words (without AI)")
        add("Word_ContextSearch_Preparing", "Preparing the document for the search...")
        add("Word_ContextSearch_EmptyDocument", "This document has no text to search.")
        ' Three headline forms. The plural one takes the count as {0} and the query as {1}, the
        ' singular one on the next line takes only the query as {0}, and the weak-match one also
        ' takes the query as {0}. The caller has to pass arguments in the right order for each.
        add("Word_ContextSearch_ResultsHeadline", "{0} passages found for '{1}'")
        add("Word_ContextSearch_ResultsHeadlineOne", "One passage found for '{0}'")
        add("Word_ContextSearch_ResultsHeadlineWeak", "Nothing really matches '{0}'. These come closest:")
        add("Word_ContextSearch_ResultsPage", "Page {0}")
        ' {0:F0} prints the score with no decimals, so 87.6 shows as "88 % match".
        add("Word_ContextSearch_ResultsScore", "{0:F0} % match")
        add("Word_ContextSearch_ResultsSelectAll", "Select all")
        add("Word_ContextSearch_ResultsSelectNone", "None")
        ' The caption ends in "..." and goes with the two actions below: add a comment or
        ' highlight in colour. The message after Mark covers a run with no passage selected.
        add("Word_ContextSearch_ResultsActionCaption", "Selected passages in the document ...")
        add("Word_ContextSearch_ResultsAddComment", "add a comment")
        add("Word_ContextSearch_ResultsHighlight", "highlight in color")
        add("Word_ContextSearch_ResultsApply", "Mark")
        add("Word_ContextSearch_ResultsNothingSelected", "No passage is selected.")
        add("Word_ContextSearch_ResultsNoAction", "Please choose a comment or a highlight.")

        ' MARK: Title and heading suggestions
        add("Word_Titles_WindowTitle", "Title suggestions")
        ' {0} is the number of suggestions, for example: 5 suggestions - pick one and say where it
        ' belongs.
        add("Word_Titles_Headline", "{0} suggestions - pick one and say where it belongs.")
        add("Word_Titles_ChosenCaption", "Title")
        add("Word_Titles_StyleCaption", "Style")
        add("Word_Titles_PositionCaption", "Position")
        ' The style and position choices of the title window; replacing the existing heading is
        ' one of the positions.
        add("Word_Titles_StyleKeep", "Leave formatting unchanged")
        add("Word_Titles_PosBeforeSelection", "Above the selection")
        add("Word_Titles_PosDocumentStart", "At the start of the document")
        add("Word_Titles_PosAtCursor", "At the cursor")
        add("Word_Titles_PosReplaceHeading", "Replace the existing heading")
        add("Word_Titles_Apply", "Insert")
        add("Word_Titles_Clipboard", "To clipboard")
        add("Word_Titles_NothingChosen", "Please pick or type a title.")
        add("Word_Titles_NoneFound", "No usable title suggestions came back.")
        ' Plural and singular headlines for heading suggestions: the plural form takes the count
        ' as {0}, and the singular form has no slot.
        add("Word_Headings_Headline", "{0} headings suggested - click a row to see the spot in the document.")
        add("Word_Headings_HeadlineOne", "One heading suggested - click the row to see the spot in the document.")
        ' Each row shows the heading as {0} and the nearby text in quotes as {1}, for example:
        ' Scope - above "This agreement covers". The replace row uses the same two slots.
        add("Word_Headings_RowInsert", "{0} - above ""{1}""")
        add("Word_Headings_RowReplace", "{0} - replaces ""{1}""")
        add("Word_Headings_SelectAll", "Select all")
        add("Word_Headings_SelectNone", "None")
        add("Word_Headings_Apply", "Insert")
        add("Word_Headings_NothingSelected", "No heading is selected.")
        add("Word_Headings_NoneFound", "No section boundaries were found in this text.")
        add("Word_Headings_TooShort", "Please select at least two paragraphs.")
        add("Word_Headings_Done", "{0} headings inserted.")
        ' Two slots, inserted and skipped, so 5 and 2 give: 5 headings inserted, 2 skipped.
        add("Word_Headings_DoneWithSkips", "{0} headings inserted, {1} skipped.")
        ' Highlight colour names for Context Search, filed at the end of this section; the keys
        ' keep the Word_ContextSearch_ prefix.
        add("Word_ContextSearch_ColorYellow", "Yellow")
        add("Word_ContextSearch_ColorGreen", "Green")
        add("Word_ContextSearch_ColorTurquoise", "Turquoise")
        add("Word_ContextSearch_ColorPink", "Pink")
        add("Word_ContextSearch_ColorGrey", "Grey")

        ' MARK: Diff review
        add("DiffReview_Title", "Review changes")
        ' Two counts, all changes and rejected ones, for example: 12 changes - 3 rejected.
        add("DiffReview_Subline", "{0} changes - {1} rejected")
        add("DiffReview_Counter", "Change {0} of {1}")
        add("DiffReview_HunkAccept", "Accept")
        add("DiffReview_HunkReject", "Reject")
        add("DiffReview_AcceptAll", "Accept all")
        add("DiffReview_RejectAll", "Reject all")
        add("DiffReview_Apply", "Insert")
        add("DiffReview_Discard", "Keep the original")
        add("DiffReview_ShowMarkup", "Show markup")
        add("DiffReview_OutputFinal", "Insert as finished text")
        add("DiffReview_OutputTracked", "Insert as tracked changes")
        ' Argument order differs between the two stats lines. Without a target, {0} is the result
        ' and {1} the original. With a target on the next line, {0} is the result, {1} the target
        ' and {2} the original. So 180, 200 and 250 give: Result: 180 words - target 200 -
        ' original 250.
        add("DiffReview_Stats", "Result: {0} words - original {1}")
        add("DiffReview_StatsTarget", "Result: {0} words - target {1} - original {2}")
        ' Lists the review shortcuts: Ctrl+arrow for the next change, Y to accept, N to reject and
        ' Ctrl+Enter to insert. If any of these keys change, this hint must be edited by hand.
        add("DiffReview_KeyboardHint", "Ctrl+arrow keys: next change - Y: accept - N: reject - click the text to jump there - Ctrl+Enter: insert")
        add("DiffReview_NoChanges", "The text was not changed.")

        ' Word_ContextSearch_Console
        add("Word_ContextSearch_CommentPlain", "{0} – Context Search: '{1}'")
        ' {0} is the number of passages still to locate; Esc stops the run, and
        ' Word_ContextSearch_Aborted reports how many were found by then.
        add("Word_ContextSearch_LocatingProgress", "Locating {0} more passages in the document... Press 'Esc' to abort")
        add("Word_ContextSearch_Aborted", "Search cancelled. {0} passages were found so far.")
        add("Word_ContextSearch_NotFoundIntro", "{0} hit(s) have been highlighted using Context Search. The following hit(s) could not be found:")
        ' The error list is added as a final comment after the last hit and also goes to the
        ' clipboard; Cancel adds nothing.
        add("Word_ContextSearch_NotFoundRemark", "The above error list will be included in a final comment at the end of your last hit (it will also be included in the clipboard). You can have the original list included, or you can now make changes and have this version used. If you select Cancel, nothing will be put added to the document.")
        add("Word_ContextSearch_CommentNotLocated", "{0} could not locate these sections:")
        add("Word_ContextSearch_HitsHighlighted", "{0} passages have been marked in the document.")
        add("Word_ContextSearch_LlmNoHits", "The LLM has found no hits for the context '{0}'.")
        add("Word_ContextSearch_LlmFoundSection", "The LLM found this section:")
        ' {0} is the actor that could not locate the text, and the parentheses list likely causes.
        add("Word_ContextSearch_LlmCouldNotLocate", "However, {0} could not locate it in the document for technical reasons (may be due to special characters, line breaks of the LLM not quoting the text properly).")
        add("Word_ContextSearch_LlmNoFurtherHits", "The LLM did not find any (further) hits for the context '{0}'.")
        add("Word_ContextSearch_InvalidChunkParams", "The document could not be prepared for the search because of an invalid internal setting.")
        add("Word_ContextSearch_NoHitsFor", "Nothing in the document matches '{0}'.")
        add("Word_ContextSearch_NoFurtherHitsFor", "Nothing after the cursor matches '{0}' (any more).")
        ' {2:F0} rounds the score to a whole number, so 91.4 shows as "(91 % match)".
        add("Word_ContextSearch_CommentScore", "{0} – Context Search: '{1}' ({2:F0} % match)")
        ' The two error entries have the same text but different keys, one per search method, so
        ' each can be worded on its own.
        add("Word_ContextSearch_ErrorEmbed", "Something went wrong during the search: {0}")
        add("Word_ContextSearch_ErrorBoW", "Something went wrong during the search: {0}")

        ' MARK: FindClause
        add("Word_FindClause_NoPathsConfigured", "No Clause Library paths are configured or accessible. Configure 'ClauseFindPath' or 'ClauseFindPathLocal'.")
        add("Word_FindClause_NoActiveDocument", "No active document.")
        ' {0} starts the file-name pattern, so a prefix X shows as 'X-lib-*.txt'. The same pattern
        ' appears in Word_FindClause_NoLibraryFilesFound and Word_FindClause_NoSegmentsFound.
        add("Word_FindClause_NoLibrariesFound", "No clause libraries found. Place files named '{0}-lib-*.txt' in the configured path(s).")
        add("Word_FindClause_ParamLibrary", "Clause Library")
        add("Word_FindClause_ParamSearchFor", "Search for")
        add("Word_FindClause_ParamUseSelected", "Use selected text")
        add("Word_FindClause_EditLibraryFileButton", "Edit Library File…")
        add("Word_FindClause_NoLibraryFilesFound", "No FindClause library files ({0}-lib-*.txt) found in the configured paths.")
        add("Word_FindClause_SelectLibraryFilePrompt", "Select a library file to view or edit:")
        add("Word_FindClause_LibraryFilesTitle", "{0} FindClause library files")
        add("Word_FindClause_LibraryFileEditorTitle", "{0} FindClause library file '{1}':")
        ' Changes to a library file are read the next time the feature opens;
        ' Excel_FactExtractor_LibrarySaved says the same for its local library.
        add("Word_FindClause_LibraryChangesNextTime", "Any changes to the library will only be active the next time this feature is called up.")
        add("Word_FindClause_ErrorOpeningLibraryFile", "Error while opening a library file:")
        add("Word_FindClause_ParamsPrompt", "Please set the Clause Finder parameters:")
        add("Word_FindClause_DialogTitle", "{0} FindClause")
        add("Word_FindClause_NoSearchTerm", "You have not provided a search term - will abort.")
        add("Word_FindClause_LibraryNotResolved", "Selected library could not be resolved - will abort.")
        add("Word_FindClause_NoAIResponse", "No response received from the AI service.")
        add("Word_FindClause_PaneHeader", "The following clauses were found:")
        ' The footer names the pane actions merge, copy and insert; their captions are the Pane_
        ' entries in the Pane handling section.
        add("Word_FindClause_PaneFooter", "Select the clause you want to use and click on merge, copy or insert to do so.")
        add("Word_FindClause_ErrorFindClause", "Error in FindClause: {0}")
        add("Word_FindClause_ErrorEnumerate", "Failed to enumerate library files in '{0}': {1}")
        add("Word_FindClause_ErrorParseFile", "Failed to parse library file '{0}': {1}")
        add("Word_FindClause_AddNoSelection", "No text is selected to be added to a library. Do you want to manually edit a FindClause library file?")
        add("Word_FindClause_AddClauseDialogTitle", "{0} AddClause")
        ' Same '{0}-lib-*.txt' pattern as above, shown in parentheses after the message.
        add("Word_FindClause_NoSegmentsFound", "No clause library segments found. ({0}-lib-*.txt)")
        add("Word_FindClause_ErrorListingLibraryFiles", "Error while listing FindClause library files:")
        add("Word_FindClause_NoSegmentsAvailable", "No clause library segments available.")
        add("Word_FindClause_ParamSegment", "Clause Segment")
        add("Word_FindClause_ParamClean", "Clean/anonymize")
        add("Word_FindClause_SelectSegmentPrompt", "Select the library segment to which you want to append the clause:")
        add("Word_FindClause_InvalidSegment", "Invalid segment selection.")
        add("Word_FindClause_NoCleanedText", "No cleaned text returned - aborting.")
        ' The clean-and-review step shows the cleaned text, and the remark below asks the user to
        ' edit it and press OK or Cancel.
        add("Word_FindClause_CleanReviewIntro", "The cleaning and anonymization resulted in the following text for your review:")
        add("Word_FindClause_CleanReviewRemark", "Edit text to insert, then press OK or Cancel.")
        add("Word_FindClause_OperationCancelledNoText", "Operation cancelled (no text).")
        add("Word_FindClause_CleanFailed", "Clean/anonymize step failed: {0}")
        add("Word_FindClause_NoClauseText", "No clause text to add (empty).")
        add("Word_FindClause_FileNoLongerExists", "Underlying library file no longer exists.")
        add("Word_FindClause_SegmentNotFound", "Selected segment not found in file (it may have been renamed).")
        add("Word_FindClause_JsonBuildFailed", "Failed to build updated JSON for the selected segment.")
        add("Word_FindClause_ClauseAdded", "Clause added to segment '{0}' of your library file.")
        add("Word_FindClause_EditFileButton", "Edit file")
        add("Word_FindClause_EditFileEditorTitle", "Edit your library file ('{0}'):")
        ' {0} is the attempt number, so the second failure reads: Could not acquire exclusive
        ' access (attempt 2). Retry?
        add("Word_FindClause_LockRetry", "Could not acquire exclusive access (attempt {0}). Retry?")
        add("Word_FindClause_Retry", "Retry")
        add("Word_FindClause_LockAborted", "Operation aborted - could not acquire lock.")
        add("Word_FindClause_ErrorUpdatingSegment", "Error updating segment: {0}")
        add("Word_FindClause_ErrorAddClause", "Error in AddClause: {0}")
        ' Asks before adding a record whose text already exists in the segment; the Add duplicate
        ' caption on the next line is the yes answer.
        add("Word_FindClause_DuplicateRecord", "A record with identical text already exists in this segment. Add anyway?")
        add("Word_FindClause_AddDuplicate", "Add duplicate")

        ' MARK: FindHiddenPrompts
        add("Word_FindHidden_ScopePrompt", "You have not selected any text. Check the all text (including foot- and endnotes) or instead check a file?")
        add("Word_FindHidden_CheckAllText", "Check all text")
        add("Word_FindHidden_CheckFile", "Check file")
        ' The OCR question warns that OCR takes longer and may miss invisible text; the two
        ' answers follow.
        add("Word_FindHidden_OcrPrompt", "Do you want to enable OCR for scanned PDFs? This may take longer and not find invisible text (you will be asked to confirm).")
        add("Word_FindHidden_OcrNo", "No, proceed without")
        add("Word_FindHidden_OcrYes", "Yes, do OCR if needed")
        add("Word_FindHidden_AbortedByYou", "Aborted by you.")
        add("Word_FindHidden_LlmCheckDocument", "Now having your LLM check the document (including foot- and endnotes) for potentially malicious content...")
        add("Word_FindHidden_LlmCheckSelection", "Now having your LLM check the selected text for potentially malicious content...")
        add("Word_FindHidden_ScopeFootnote", "Footnote")
        add("Word_FindHidden_ScopeEndnote", "Endnote")
        ' {0} takes a scope word such as Word_FindHidden_ScopeFootnote, so the line reads:
        ' Suspicious Footnote text:.
        add("Word_FindHidden_SuspiciousScopeText", "Suspicious {0} text:")
        add("Word_FindHidden_AnalysisCompleteNotes", "Analysis completed. See bubble comments and the final notice for footnote/endnote results.")
        add("Word_FindHidden_NoMaliciousText", "No potentially malicious text found.")
        add("Word_FindHidden_AnalysisComplete", "Analysis completed. See bubble comments for the results.")
        add("Word_FindHidden_ErrorGeneral", "An error occurred in FindHiddenPrompts: {0}")
        add("Word_FindHidden_ProgTitle", "Analyzing hidden/obfuscated text")
        add("Word_FindHidden_ProgPreparing", "Preparing…")
        add("Word_FindHidden_ProgScanHidden", "Scanning hidden text…")
        ' Counted form of the hidden-text step, for example: Scanning hidden text… (4/20).
        add("Word_FindHidden_ProgScanHiddenCount", "Scanning hidden text… ({0}/{1})")
        ' Each progress step from here to the completed line has a matching Reason entry below
        ' (small font, shading, white-on-white, highlight, scaling, spacing, cell shading, cell
        ' white, zero-width or Bidi, field codes).
        add("Word_FindHidden_ProgSmallFont", "Checking very small font size…")
        add("Word_FindHidden_ProgParaShading", "Checking font vs paragraph shading…")
        add("Word_FindHidden_ProgWhiteOnWhite", "Checking white-on-white…")
        add("Word_FindHidden_ProgHighlight", "Checking font vs highlight color…")
        add("Word_FindHidden_ProgScaling", "Checking extreme font scaling…")
        add("Word_FindHidden_ProgSpacing", "Checking negative character spacing…")
        add("Word_FindHidden_ProgCellShading", "Checking font vs table cell shading…")
        add("Word_FindHidden_ProgCellWhite", "Checking white-on-white in table cells…")
        add("Word_FindHidden_ProgZeroWidth", "Checking zero-width/Bidi controls…")
        add("Word_FindHidden_ProgFieldCodes", "Checking field code formatting switches…")
        add("Word_FindHidden_ProgCompleted", "Completed")
        ' The reason texts label each finding. Hidden text is revealed in red, which the first
        ' reason states.
        add("Word_FindHidden_ReasonHiddenText", "Hidden text span (revealed in red)")
        add("Word_FindHidden_ReasonSmallFont", "Very small font size")
        add("Word_FindHidden_ReasonShadingColor", "Font color equals background shading color")
        add("Word_FindHidden_ReasonWhiteOnWhite", "Likely white-on-white (near-invisible) text")
        add("Word_FindHidden_ReasonHighlightColor", "Font color equals highlight color (camouflage)")
        add("Word_FindHidden_ReasonScaling", "Extreme font scaling (condensed)")
        add("Word_FindHidden_ReasonSpacing", "Very negative character spacing")
        add("Word_FindHidden_ReasonCellShading", "Font color equals table cell background color")
        add("Word_FindHidden_ReasonCellWhite", "Likely white-on-white text in table cell")
        add("Word_FindHidden_ReasonZeroWidth", "Zero-width/Bidi control characters present")
        add("Word_FindHidden_ReasonFieldCode", "Field code with formatting switches (may hide text)")

        ' MARK: Redactions
        add("Word_Redactions_LocalSuffix", " (local)")
        add("Word_Redactions_ParamPreparedSet", "Prepared instruction set")
        add("Word_Redactions_ParamInstructions", "Redaction instructions")
        ' The manual instruction overrides the prepared set; Word_Redactions_NoInstruction is
        ' shown when neither is given.
        add("Word_Redactions_ParamManualOverride", "Manual instruction (overrides)")
        add("Word_Redactions_ParamTransparentBoxes", "Transparent redaction boxes")
        add("Word_Redactions_ParamReasonCodes", "Include reason codes")
        add("Word_Redactions_ParamRemoveMetadata", "Remove metadata from PDFs")
        add("Word_Redactions_ParamMultipleFiles", "Multiple files")
        add("Word_Redactions_ParamOutputSubdir", "Output subdirectory")
        ' The output options (subdirectory, filename extension and DPI) shape where and how
        ' redacted files are written.
        add("Word_Redactions_ParamOutputExtension", "Output filename extension")
        add("Word_Redactions_ParamOutputDpi", "Output DPI")
        add("Word_Redactions_SetParamsPrompt", "Please set the redaction parameters:")
        add("Word_Redactions_PrepareTitle", "{0} Prepare PDF Redactions")
        add("Word_Redactions_NoInstruction", "No redaction instruction was provided. Enter a manual instruction or choose a prepared one.")
        add("Word_Redactions_DropPdfLabel", "PDF file (.pdf)")
        add("Word_Redactions_FileNotExist", "The selected file does not exist - will abort.")
        add("Word_Redactions_FileNotPdf", "The selected file is not a PDF - will abort.")
        add("Word_Redactions_FileSelectionFailed", "File selection failed: {0}")
        add("Word_Redactions_SelectFolderRedact", "Select the folder containing the PDF files to redact")
        add("Word_Redactions_SelectFolderFinalize", "Select the folder containing the PDF files to finalize")
        add("Word_Redactions_NoFolderSelected", "No folder has been selected - will abort.")
        add("Word_Redactions_FolderSelectionFailed", "Folder selection failed: {0}")
        add("Word_Redactions_EnumeratePdfsFailed", "Failed to enumerate PDFs: {0}")
        add("Word_Redactions_FolderNoPdfs", "Selected folder contains no PDF files - nothing to do.")
        add("Word_Redactions_ProgressPreparing", "Preparing redactions...")
        ' Three slots: file name, position and total, for example: Processing a.pdf (2 of 5).
        add("Word_Redactions_ProgressProcessing", "Processing {0} ({1} of {2})")
        add("Word_Redactions_AbortedByUser", "Operation aborted by user.")
        ' The reminder to check and finalize redactions appears here, in
        ' Word_Redactions_CompletedNoPath and in Word_Redactions_CompletedWithPath; all three must
        ' change together.
        add("Word_Redactions_PrepareCompletedMulti", "Redaction preparation completed. Make sure you check and finalize them before using the PDF (otherwise they can be removed).")
        add("Word_Redactions_ProcessedCount", "Processed: {0} of {1} file(s).")
        add("Word_Redactions_OutputSubfolder", "Output subfolder: {0}")
        add("Word_Redactions_OutputFolder", "Output folder: {0}")
        add("Word_Redactions_ErrorsInClipboard", "Errors (copied into the clipboard):")
        add("Word_Redactions_PrepareFailed", "Prepare PDF Redactions failed: {0}")
        add("Word_Redactions_SetFinalizeParamsPrompt", "Please set the finalization parameters:")
        add("Word_Redactions_FinalizeTitle", "{0} Finalize PDF(s)")
        add("Word_Redactions_CannotCreateOutputFolder", "Cannot create output folder '{0}': {1}")
        add("Word_Redactions_FinalizeProgressTitle", "{0} PDF Finalize")
        add("Word_Redactions_ProgressFinalizing", "Finalizing PDFs...")
        add("Word_Redactions_FinalizationCompleted", "Finalization completed.")
        add("Word_Redactions_SplashFinalizing", "Finalizing PDF ...")
        ' vbCrLf puts the path {0} on its own line under the heading.
        add("Word_Redactions_FinalizedCreated", "Finalized PDF created:" & vbCrLf & "{0}")
        add("Word_Redactions_FinalizationFailed", "Finalization failed: {0}")
        add("Word_Redactions_FinalizeOperationFailed", "Finalize PDF operation failed: {0}")
        add("Word_Redactions_ExtractTextFailed", "Failed to extract text: {0}")
        ' Suggests running OCR first when the PDF has no extractable text.
        add("Word_Redactions_NoExtractableText", "The PDF appears to contain no extractable text - run OCR first using a PDF application.")
        add("Word_Redactions_EmptyAIResponse", "The AI returned an empty response (may be an AI error - you may want to retry).")
        add("Word_Redactions_JsonParseFailed", "Could not parse the model's JSON response: {0}")
        add("Word_Redactions_NothingToRedact", "Nothing to redact found.")
        add("Word_Redactions_NoMatchingText", "No matching text found for the identified redactions (may be an AI error - you may want to retry).")
        add("Word_Redactions_NoValidRanges", "No valid redaction ranges found in the AI's response (may be an AI error - you may want to retry).")
        add("Word_Redactions_CreatePdfFailed", "Error while creating redacted PDF: {0}")
        add("Word_Redactions_CompletedNoPath", "Redaction completed successfully. Make sure you check and finalize them before using the PDF (otherwise they can be removed).")
        ' {0} is used twice and {1} holds the output path, so passing a line break as {0} leaves
        ' an empty line before "Output: ...".
        add("Word_Redactions_CompletedWithPath", "Redaction completed successfully. Make sure you check and finalize them before using the PDF (otherwise they can be removed). {0}{0}Output: {1}")
        add("Word_Redactions_RunFailed", "Error in RunPdfRedactionAsync: {0}")

        ' MARK: Word command Helpers strings
        add("Word_Helpers_Doc_AddAllOpenDocs", "Add all open documents")
        add("Word_Helpers_Doc_AddNoDocument", "Do not add any document")
        ' Third choice after adding all open documents or none; it ends with the ellipsis
        ' character.
        add("Word_Helpers_Doc_ChooseDocument", "Choose document to add …")
        add("Word_Helpers_Doc_NoContentRetrieved", "No content could be retrieved from the selected document(s).")
        ' The expected date format yyyy-MM-dd is stated only in the prompt;
        ' Word_Helpers_Doc_InvalidDateFormat is the reply to any other format.
        add("Word_Helpers_Doc_EnterDate", "Enter date (yyyy-MM-dd):")
        add("Word_Helpers_Doc_SerialEncoderTitle", "{0} Serial Key Encoder")
        add("Word_Helpers_Doc_InvalidDateFormat", "Invalid date format.")
        ' {0} is the upper limit, so 999 gives: Enter number (0..999):.
        add("Word_Helpers_Doc_EnterNumber", "Enter number (0..{0}):")
        add("Word_Helpers_Doc_InvalidNumber", "Invalid number.")
        add("Word_Helpers_Doc_NumberOutOfRange", "Number out of range.")
        add("Word_Helpers_Doc_EncodedKeyOutput", "Encoded key (also in clipboard):")
        add("Word_Helpers_Doc_DecodedDate", "Decoded date: {0}")
        add("Word_Helpers_Doc_DecodedNumber", "Decoded number: {0}")
        add("Word_Helpers_Doc_TokenInvalid", "Token invalid: {0}")
        ' Eight Crockford Base32 characters carry 5 bits each, 40 bits in all.
        add("Word_Helpers_Doc_EnterSerial", "Enter serial (8 chars, Crockford Base32):")
        add("Word_Helpers_Doc_SerialDecoderTitle", "{0} Serial Key Decoder")
        add("Word_Helpers_Doc_NoSerialEntered", "No serial entered.")
        add("Word_Helpers_Doc_SerialToDecode", "Serial to decode:")

        ' MARK: Word_Pane strings
        add("Word_Pane_SelectTextToMerge", "Please select the text in your document with which your selection in the pane shall be merged.")
        ' Leaving the instruction empty uses the standard instruction; the comment-merge prompt
        ' below says the same.
        add("Word_Pane_MergeInstructionSelection", "If you want, you can give your own instruction for merging your selection into your document (leave empty for the standard instruction):")
        add("Word_Pane_IntelligentMergeTitle", "{0} Intelligent Merge")
        ' The balloon merge needs the cursor inside a comment balloon or on commented text; an
        ' empty comment gets the message on the next line instead.
        add("Word_Pane_NoCommentAtCursor", "This command only works when the cursor is inside a comment balloon or on text that has a comment.")
        add("Word_Pane_CommentEmpty", "The comment is empty, so there is nothing to apply.")
        add("Word_Pane_MergeInstructionComment", "If you want, you can give your own instruction for merging your comment into your document (leave empty for the standard instruction):")
        ' Markup method names for the pane chooser: Word, Diff and Diff Window match codes 1 to 3
        ' of the settings, and Regex and None are further choices.
        add("Word_Pane_MarkupWord", "Word")
        add("Word_Pane_MarkupDiff", "Diff")
        add("Word_Pane_MarkupDiffWindow", "Diff Window")
        add("Word_Pane_MarkupRegex", "Regex")
        add("Word_Pane_MarkupNone", "None")
        add("Word_Pane_ChooseMarkupMethod", "Choose markup method ...")
        ' {0} and {1} sit right after the colon, so passing a line break as {0} puts the error
        ' text from {1} on its own line.
        add("Word_Pane_BalloonMergeError", "Error in BalloonMerge:{0}{1}")
        add("Word_Pane_NerModelLoadError", "Error loading and initializing the NER model ({0}).")

        ' MARK: Text-to-Speech (for audiobook, podcasts):
        add("Word_Tts_ParamTargetAudience", "Target audience")
        add("Word_Tts_ParamContext", "Context, background info")
        add("Word_Tts_ParamTargetLength", "Target length")
        add("Word_Tts_ParamExtraInstructions", "Extra instructions")
        add("Word_Tts_ErrorTitle", "TTS Error")
        add("Word_Tts_ErrNoAudioContent", "Error generating audio: 'audioContent' not found in response.")
        ' Starts with "; " and ends with ": " so it joins an error message to the text it
        ' concerns, for example "voice error; Text: Hello".
        add("Word_Tts_TextPrefixSemicolon", "; Text: ")
        ' Starts with a space and is appended after a text that was put in the clipboard.
        add("Word_Tts_InClipboard", " [in clipboard]")
        add("Word_Tts_ErrGenerate", "Error in GenerateAudioFromText: {0}")
        add("Word_Tts_MultiSpeakerAborted", "Multi-speaker audio generation aborted.")
        add("Word_Tts_MultiSpeakerReady", "Your multi-speaker audio sequence has been generated ('{0}') and is ready to be played. Play it?")
        add("Word_Tts_NoFileRemains", "No (file remains available)")
        ' Esc stops playback, like the other splash texts with the same hint.
        add("Word_Tts_PlayingSplash", "Playing MP3... press 'Esc' to abort")
        add("Word_Tts_FileNotFound", "Audio file not found.")
        add("Word_Tts_ErrPlaying", "Error playing audio: {0}")
        ' {0} has no space after it, so the optional path text has to supply one.
        ' Word_Tts_FilePathParen ends in a space: with a path it reads "generated ('x.mp3') and is
        ' ready", and with an empty {0} "generated and is ready".
        add("Word_Tts_AudioReady", "Your audio sequence has been generated {0}and is ready to be played. Play it?")
        add("Word_Tts_FilePathParen", "('{0}') ")
        add("Word_Tts_ParamTitleNumbers", "Title Numbers")
        add("Word_Tts_ParamCleanText", "Clean text")
        add("Word_Tts_VoiceSelectIntro", "Select the voice you wish to use for creating your audio file.")
        add("Word_Tts_VoiceSelectTitle", "{0} Text-to-Speech - Select Voice")
        ' Podcast settings window
        add("Word_Podcast_SettingsTitle", "Create Podcast")
        add("Word_Podcast_SettingsIntro", "Set everything your podcast needs here. The language decides which voices you can choose from.")
        add("Word_Podcast_LabelHostVoice", "Host voice")
        add("Word_Podcast_LabelLanguage", "Podcast language")
        ' Says voices are not filtered by language, so the user has to pick voices that can read
        ' the chosen language.
        add("Word_Podcast_VoiceHint", "The voices are not filtered by language. Please pick voices that can read the language you asked for.")
        add("Word_Podcast_LabelGuestVoice", "Guest voice")
        add("Word_Podcast_LabelOutput", "Audio file")
        add("Word_Podcast_Browse", "Browse...")
        add("Word_Podcast_ShowScript", "Show and edit the script before it is spoken")
        add("Word_Podcast_ShowAdvanced", "Show advanced")
        add("Word_Podcast_HideAdvanced", "Hide advanced")
        add("Word_Podcast_SaveDialogTitle", "Save podcast as")
        ' Two filter pairs, MP3 and WAV, in the description|pattern form. The first pair is listed
        ' first in the dialog.
        add("Word_Podcast_AudioFilter", "MP3 audio (*.mp3)|*.mp3|WAV audio (*.wav)|*.wav")
        ' {0} is the one that received no voices, at the start of the sentence.
        add("Word_Tts_NoBackendVoices", "{0} received no speech voices for your account. Please sign in again or contact your administrator.")
        ' Asks before going on with one voice for both host and guest.
        add("Word_Tts_OneVoiceOnly", "Only one voice is available for your account, so host and guest will sound the same. Continue anyway?")
        add("Word_Tts_ProgressSegment", "Rendering segment {0} of {1}...")
        ' Three slots: segment, total and reason, for example: Segment 3 of 8 could not be
        ' rendered: timeout. The empty-audio entry on the next line uses the first two.
        add("Word_Tts_ErrSegmentFailed", "Segment {0} of {1} could not be rendered: {2}")
        add("Word_Tts_ErrSegmentEmpty", "Segment {0} of {1} came back without any audio data.")
        add("Word_Tts_ErrPodcastGenerate", "The podcast audio file could not be created: {0}")
        ' {0} is the path of the WAV file saved in place of the MP3.
        add("Word_Tts_Mp3EncoderMissing", "The MP3 encoder is not available on this system. The recording was saved as a WAV file at '{0}'.")
        ' {0} and {1} are the markers for host and guest content, each in single quotes.
        add("Word_Tts_NoConversationFound", "No conversation was found. Use '{0}' and '{1}' to dedicate content to the host and guest.")
        ' Audio generation for the Word add-in
        add("Word_Tts_NoTextSelected", "No text selected.")
        add("Word_Tts_ProgressTitle", "{0} Audio Generation")
        add("Word_Tts_ProgressStarting", "Starting audio generation...")
        add("Word_Tts_AbortedByUser", "Audio generation aborted by user.")
        add("Word_Tts_ProgressParagraph", "Paragraph {0} of {1} (some may be skipped)")
        ' {...} is literal text with braces. Passing this value through String.Format would throw
        ' a FormatException, the same as with {model} and {Ignore}.
        add("Word_Tts_NoValidParagraphs", "No valid paragraphs found for audio generation; skipping empty ones and {...}, [...] and (...).")
        add("Word_Tts_ProgressMerging", "Merging audio {0} snippets...")
        ' {0}{1} are placed side by side inside the parentheses, so any separator between the two
        ' parts has to come from the arguments.
        add("Word_Tts_ErrFromParagraphs", "Error generating audio from selected paragraphs ({0}{1}).")
        add("Word_Tts_SelectVoiceTitle", "Select Voice for Text Reader")
        ' TTS Audiobook (create audiobook commands)
        add("Word_Tts_NoSelectionPrompt", "You have not selected any text. Turn the whole document into audio?")
        ' The two scope captions for the no-selection question: the whole document, or a file
        ' chosen instead.
        add("Word_Tts_ScopeWholeDocument", "Whole document")
        add("Word_Tts_ScopeFromFile", "Choose a file instead …")
        add("Word_Tts_EmptyDocument", "The document contains no text that could be turned into audio.")
        add("Word_Tts_ContinueAfterImport", "The content of your document has been inserted into a new document. Continue with the audio generation?")
        add("Word_Tts_JsonOutputPrompt", "Where should the audio generated from your JSON TTS file be saved to?")
        add("Word_Tts_AudiobookTitle", "{0} Create Audiobook")
        add("Word_Tts_ProgressSlide", "Slide {0} of {1} (some may be skipped)")
        ' Reports that every slide with speaker notes got audio and auto-play; slides without
        ' notes are not mentioned.
        add("Word_Tts_SlidesDone", "All slides with speaker notes have been amended with audio and auto-play.")
        add("Word_Tts_NoSlidesFound", "No slides found in the presentation.")
        add("Word_Tts_ErrSlides", "An unexpected error occurred when adding audio to the slides ({0}): {1}")
        add("Word_Tts_SampleTextDefault", "Hello, I am talking using {0}!")
        add("Word_Tts_SampleTextLabel", "Sample text:")
        add("Word_Tts_SavedTo", "The audio file will be saved as: {0}")
        ' Two forms for the save path: plain, or with a warning that an existing file there will
        ' be replaced.
        add("Word_Tts_SavedToReplacing", "The audio file will be saved as: {0} - an existing file there will be replaced.")
        add("Word_Tts_SavedCouldNotOpen", "The audio file was saved to '{0}' but could not be opened automatically: {1}")
        ' Ends with ": " so the error text can be joined after it.
        add("Word_Tts_ErrPlayVoice", "When trying to play the voice, an error occurred: ")
        add("Word_Tts_CompleteSelection", "Please complete your voice selection (or 'Cancel').")

        ' MARK: Word text processing
        add("Word_Processing_NoActionSpecified", "This command did not say which action to run.")
        ' The tables question is built from this sentence plus up to three notes that follow, each
        ' starting with a space: the iterate note, the markup note and the abort note. Joined,
        ' they read as one paragraph.
        add("Word_Processing_TablesPrompt", "Your text contains tables. Shall each text section and each cell content be processed separately to avoid the table falling apart? This will take more time.")
        add("Word_Processing_TablesIterateNote", " Your '(iterate)' parameter will apply only outside the tables.")
        add("Word_Processing_TablesMarkupNote", " For the markup, the Diff markup will be used instead of the markup method chosen by you.")
        add("Word_Processing_TablesAbortNote", " If you want to abort, close this window.")
        add("Word_Processing_TablesYesEachCell", "Yes, process each cell individually")
        add("Word_Processing_TablesTitle", "{0} Table Processing")
        add("Word_Processing_SplashTables", "Processing table(s)... press 'Esc' to abort")
        add("Word_Processing_IterWordCompare", "You have chosen both iterated processing and markups using Word compare. Iteration only works using the diff method. Continue using diff markup (the character cap will be ignored) or go without markups?")
        ' Answer pairs for the iteration-versus-markup questions: continue with diff markups, or
        ' go without markups.
        add("Word_Processing_IterYesDiff", "Yes, diff markups")
        add("Word_Processing_IterNoMarkups", "No, no markups")
        add("Word_Processing_IterDiffCompare", "You have chosen both iterated processing and markups using Diff compare. Iteration only works using the Regex method. Continue using Diff markup (the character cap will be ignored) or go without markups?")
        add("Word_Processing_IterYesDiffCap", "Yes, Diff markups")
        add("Word_Processing_IterDiffWCompare", "You have chosen both iterated processing and markups using DiffW compare. Iteration only works using the Regex method. Continue using Diff markup (the character cap will be ignored) or go without markups?")
        ' {0} is the model's maximum output in tokens and {1} the estimated input, for example
        ' 4096 and 6000.
        add("Word_Processing_MaxTokenWarning", "Your selected text is larger than the maximum output your LLM can supposedly generate. Therefore, the output may be shorter than expected based on maximum tokens supported, which is {0} tokens. Your input (with formatting information, as the case may be) has an estimated to be {1} tokens). Therefore, check whether the output is complete.")
        ' {2} has no space around it, so Word_Processing_DiffCapHtmlNote, which ends in a space,
        ' fits in. With cap 5000 and selection 7200 it reads: ...at 5000 chars (your selection has
        ' 7200 chars). This may be because ... settings). How do you want to continue? With an
        ' empty {2}, "How" follows the first sentence directly.
        add("Word_Processing_DiffCapExceeded", "The selected text exceeds the defined cap for the Diff markup method at {0} chars (your selection has {1} chars). {2}How do you want to continue?")
        add("Word_Processing_DiffCapHtmlNote", "This may be because HTML codes have been inserted to keep the formatting (you can turn this off in the settings). ")
        add("Word_Processing_DiffCapUseWindow", "Use Diff in Window compare instead")
        add("Word_Processing_DiffCapUseDiff", "Use Diff")
        add("Word_Processing_LLMResultEditable", "The LLM has provided the following result (you can edit it)")
        add("Word_Processing_ClipboardChoice", "You can choose whether you want to have the original text put into the clipboard or your text with any changes you have made (without formatting), or you can directly insert the original text in your document. If you select Cancel, nothing will be put into the clipboard.")
        add("Word_Processing_PaneChoice", "Choose to put your edited or original text in the clipboard, or inserted the original with formatting; the pane will close. You can also copy & paste from the pane.")
        ' Tells the user the SSML codes may stay in the script; the next entry explains the audio
        ' step that follows.
        add("Word_Processing_PodcastScript", "The LLM has created the following podcast script for you (you can edit it; you do not have to manually remove the SSML codes, if you do not like them)")
        add("Word_Processing_PodcastAudioNext", "The next step is the production of an audio file. You can choose whether you want to use the original text or your text with any changes you have made. The text will also be put in the clipboard. If you select Cancel, the original text will only be put into the clipboard.")
        ' {0} is the product or app that cannot produce audio; the rest explains the clipboard
        ' choice instead.
        add("Word_Processing_PodcastNoEngine", "No speech output is currently available for your account, so {0} cannot produce an audio file here. However, you can choose whether you want the original text or the text with your changes to put in the clipboard for further use. If you select Cancel, no text will be put in the clipboard.")
        add("Word_Processing_SlideDeckAmended", "Your slide deck at '{0}' has been amended as per the AI's instruction. Check it out.")
        ' Two slots: the slide deck path and the internal error text.
        add("Word_Processing_SlideDeckAmendedProblem", "Your slide deck at '{0}' has been amended as per the AI's instruction, but the file may show certain problems and may require a repair (internal error: {1}).")
        add("Word_Processing_ConversionProblem", "There was a problem converting the AI response. You may want to retry.")
        add("Word_Processing_InsertNewDocPrompt", "Do you want to insert the text into a new Word document (if you cancel, it will be in the clipboard with formatting)?")
        add("Word_Processing_InsertNewDocYes", "Yes, new")
        add("Word_Processing_InsertNewDocNo", "No, into my existing doc")
        add("Word_Processing_NoTextInserted", "No text was inserted (but included in the clipboard as RTF).")
        ' Same wording as Cmd_MarkupOfInsertedText in the Outlook main files section, under a
        ' separate key.
        add("Word_Processing_MarkupHeader", "The assistant's proposal - decide what to keep.")
        add("Word_Processing_LLMNoContent", "The LLM did not return any content to process.")
        add("Word_Processing_ErrTrueProcess", "Error in TrueProcessSelectedText:  {0}")
        ' The three footnote messages split by cause: cursor not in a note, no owning note found,
        ' or note without text.
        add("Word_Processing_FootnotePlaceCursor", "Place the cursor inside a footnote/endnote (or select footnote text), then retry.")
        add("Word_Processing_FootnoteNoOwner", "Cursor is in footnote/endnote story, but no owning note could be resolved.")
        add("Word_Processing_FootnoteNoText", "The footnote/endnote contains no text to process.")
        add("Word_Processing_FootnoteTokenWarning", "Your footnote/endnote text may exceed the model output limits ({0} tokens).")
        add("Word_Processing_ErrFootnote", "Error processing footnote/endnote: {0}")
        add("Word_Processing_ErrSearchReplace", "Error in SearchReplace: {0}")
        add("Word_Processing_SelectMarkdownFirst", "Select the Markdown text you want to convert first.")
        add("Word_Processing_ErrSelectionNull", "Error in InsertTextWithMarkdown: The selection object is null")
        ' Splash progress while markups are coded; the later lines show {0} as the number left,
        ' for example "Coding markups... 12 left".
        add("Word_Processing_SplashCodingCounting", "Coding markups...  counting")
        add("Word_Processing_SplashCollecting", "Collecting markups... {0} left")
        add("Word_Processing_SplashCoding", "Coding markups... {0} left")
        ' Same text as Outlook_Processing_SplashWordCompare; the Word compare step can flicker and
        ' may ask a question that should be answered No.
        add("Word_Processing_SplashWordCompare", "Creating markup using the Word compare functionality (ignore any flickering and press 'No' if prompted) ...")
        add("Word_Processing_ErrCompareDoc", "Error in CompareAndInsertComparedoc: {0}")
        add("Word_Processing_ErrCompareText", "Error in CompareAndInsertText: {0}")

        ' MARK: Markup bubbles
        add("Word_Comments_NoBubbles", "The bubble command did not result in any comment(s) by the LLM.")
        ' {0} is the number of bubbles being added; Esc stops the run.
        add("Word_Comments_SplashAdding", "Adding {0} bubble(s) to your text... press 'Esc' to abort")
        ' Two error-list headings: comments that could not be placed, and responses not recognised
        ' as comments. Word_Comments_ErrorListFooter closes the list.
        add("Word_Comments_ErrNotAssigned", "The following comments could not be assigned to your text (they were not found, typically because of the LLM not acting as instructed, formatting or markup issues):")
        add("Word_Comments_ErrWrongFormat", "The following responses could not be identified as bubble comments (typically because the LLM did not act as instructed):")
        ' {0} is the marker written into a bubble when only the start of a long section was
        ' selected.
        add("Word_Comments_BubbleCutNote", "Some of the sections to which the bubble comments relate were too long for selecting. Only the initial part has been selected. This is indicated by '{0}' in the bubble comments, as applicable.")
        add("Word_Comments_BubblesAppliedWithErrors", "{0} bubble comment(s) applied (Warning: complicated formatting and markups may cause misalignments of the commented portions of the text). The following errors occurred when implementing the 'bubbles' feedback of the LLM:")
        add("Word_Comments_ErrorListFooter", "The above error list will be included in a final comment at the end of your selection (it will also be included in the clipboard). You can have the original list included, or you can now make changes and have this version used. If you select Cancel, nothing will be put added to the document.")
        ' {0} counts the applied bubbles; the variant with errors above adds the error list after
        ' it.
        add("Word_Comments_BubblesApplied", "{0} bubble comment(s) provided by the LLM applied to to your text (Warning: complicated formatting and markups may cause misalignments of the commented portions of the text).")
        add("Word_Comments_NoReplies", "No replies found in the LLM result.")
        add("Word_Comments_NoActiveWordDoc", "No active Word document.")
        add("Word_Comments_ReplyEntry", "reply: {0}")
        add("Word_Comments_RepliesNotAdded", "The following replies could not be added (target comment not found):")
        ' The expected reply form is 'token@@reply', which names the separator @@ between a
        ' comment token and its reply.
        add("Word_Comments_ItemsWrongFormat", "The following items did not match the expected 'token@@reply' format:")
        ' "reply/replies" covers both numbers, so 1 and 5 both read correctly without choosing a
        ' form.
        add("Word_Comments_RepliesAdded", "{0} reply/replies added.")
        add("Word_Comments_RepliesAddedIssues", "{0} reply/replies added. Some issues occurred:")
        add("Word_Comments_ReplyErrorFooter", "You can edit the error list before it is inserted as a final comment at the end of your selection. Cancel to skip insertion.")
        add("Word_Comments_NoWordApp", "Unable to access Word Application instance.")
        add("Word_Comments_CollectFailed", "Failed to collect comments from the document.")
        ' {0:yyyy-MM-dd} prints the date as year-month-day and {1} a day count, for example:
        ' 2024-03-05 (12 days ago).
        add("Word_Comments_DateOption", "{0:yyyy-MM-dd} ({1} days ago)")
        add("Word_Comments_FieldAuthor", "Author")
        add("Word_Comments_FieldFromDate", "From date")
        add("Word_Comments_FieldToDate", "To date")
        ' Filter rules: with only To set, all comments up to and including that date; with only
        ' From set, all comments from that date onward; with both, the range between them.
        add("Word_Comments_FilterInstructions", "Select an author (or keep 'All authors') and optional date range (From/To). If only 'To' is set, all comments up to and including that date will be selected. If only 'From' is set, all comments from that date onward will be selected.")
        add("Word_Comments_FilterTitle", "{0} Filter Word Comments")
        add("Word_Comments_FilterDialogFailed", "Failed to open the filter dialog.")
        add("Word_Comments_NoFilterSelection", "No selection made. Do you want to continue with all authors and all dates?")
        add("Word_Comments_NoMatches", "No comments matched the selected filters.")
        add("Word_Comments_ErrReplyNoDoc", "ReplyToWordComment: No active document found.")
        ' Plain separator line placed between a comment and its reply text.
        add("Word_Comments_ReplySeparator", "--- Reply ---")
        add("Word_Comments_ErrAddReply", "AddReplyToComment failed to add the reply: {0}")
        add("Word_Comments_NoCommentRange", "No comment range available.")
        add("Word_Comments_NoOwningComment", "Cursor is in comment story, but no owning comment could be resolved.")
        add("Word_Comments_NoTextInComment", "The comment contains no text to process.")
        add("Word_Comments_TokenWarning", "Your comment text may exceed the model output limits ({0} tokens).")
        ' Asks the user to close Word's comment editor (Esc or click outside) before trying again.
        add("Word_Comments_WordEditingComment", "Word is currently editing this comment. Please submit/close the comment editor (Esc/click outside), then retry.")
        add("Word_Comments_ErrProcessBubble", "Error processing comment bubble: {0}")

        ' MARK: Slides
        add("Word_Slides_FileNotFound", "File not found: {0}")
        add("Word_Slides_FileCorrupt", "PowerPoint file is corrupt or unreadable.")
        add("Word_Slides_InvalidPresentation", "Invalid or corrupted presentation.")
        ' The two error forms split by cause: an I/O failure or an OpenXML processing failure.
        add("Word_Slides_ErrorOpeningIO", "Error opening presentation (I/O): {0}")
        add("Word_Slides_ErrorProcessingOpenXml", "Error processing presentation (OpenXML): {0}")
        add("Word_Slides_FileNoLongerFound", "Your file '{0}' was no longer found - aborting.")
        ' This prefix and the next few end in ": " or a space so the cause can follow directly.
        add("Word_Slides_InvalidAiInstruction", "The AI has sent an invalid instruction on how to build the slides: ")
        ' 'actions' is the required array name in the slide instructions, written literally.
        add("Word_Slides_MissingActionsArray", "An internal error occurred when amending your slidedeck (the AI sent instructions missing the required 'actions' array).")
        add("Word_Slides_NoPresentation", "A presentation is missing in the file you have provided; you may have to include at least one slide.")
        add("Word_Slides_CouldNotImplement", "Could not implement instruction: ")
        add("Word_Slides_ErrorCreatingSlides", "Error creating slides: ")
        add("Word_Slides_SeveralErrors", "Several errors occurred during applying the AI's instruction to your slidedeck (it may still have worked partially):")
        add("Word_Slides_PowerPointFileError", "A PowerPoint file error occurred: ")
        add("Word_Slides_UnexpectedAmendError", "An unexpected error occurred when amending your slidedeck: ")

        ' MARK: TranslateDocs
        add("Word_TranslateDocs_NounTranslation", "Translation")
        add("Word_TranslateDocs_NounCorrection", "Correction")
        add("Word_TranslateDocs_DragDropLabelTranslate", "Select a Word document or folder to translate")
        add("Word_TranslateDocs_DragDropLabelCorrect", "Select a Word document or folder to correct")
        ' Three filter pairs: both Word formats together, then *.docx alone, then *.doc alone.
        add("Word_TranslateDocs_FileFilter", "Word Documents|*.doc;*.docx|Word Document (*.docx)|*.docx|Word 97-2003 (*.doc)|*.doc")
        add("Word_TranslateDocs_FileTypeUnsupported", "File type '{0}' is not supported.")
        add("Word_TranslateDocs_IncludeSubdirs", "Include Word documents from subdirectories?")
        add("Word_TranslateDocs_NoWordDocs", "No Word documents found.")
        add("Word_TranslateDocs_LanguageDialogTitle", "{0} Translate Word Files")
        add("Word_TranslateDocs_InvalidTargetLanguage", "Invalid target language.")
        ' The translate description adds the underscore itself, while the correction form takes
        ' the whole suffix in {0}. So French and fr give: 'French' translation (suffix '_fr').
        add("Word_TranslateDocs_SuffixDescTranslate", "'{0}' translation (suffix '_{1}')")
        add("Word_TranslateDocs_SuffixDescCorrect", "modified version (suffix '{0}')")
        ' {0} is a document count and {1} a description such as the suffix texts above, for
        ' example: Found 3 document(s) that already have an existing 'French' translation (suffix
        ' '_fr').
        add("Word_TranslateDocs_FoundExisting", "Found {0} document(s) that already have an existing {1}.")
        add("Word_TranslateDocs_IfSkipTranslate", "If you skip: both the base file and its existing translation will be skipped.")
        add("Word_TranslateDocs_IfSkipCorrect", "If you skip: both the base file and its existing correction will be skipped.")
        ' The re-run notes state that existing output files are deleted before the base file is
        ' processed again.
        add("Word_TranslateDocs_IfRedoTranslate", "If you re-translate: the existing translation file(s) will be deleted, and the base file will be translated again.")
        add("Word_TranslateDocs_IfRedoCorrect", "If you re-correct: the existing correction file(s) will be deleted, and the base file will be corrected again.")
        add("Word_TranslateDocs_Example", "Example:")
        ' Leading spaces indent the example lines; the base line pads after "Base:" to line up
        ' with the processed line below it.
        add("Word_TranslateDocs_ExampleBase", "  Base:        {0}")
        add("Word_TranslateDocs_ExampleProcessed", "  {0}: {1}")
        add("Word_TranslateDocs_BtnSkipDocs", "Skip these documents")
        add("Word_TranslateDocs_BtnDeleteRedoTranslate", "Delete translations and re-translate")
        add("Word_TranslateDocs_BtnDeleteRedoCorrect", "Delete corrections and re-correct")
        add("Word_TranslateDocs_NoDocsRemainingTranslate", "No documents remaining for translation.")
        add("Word_TranslateDocs_NoDocsRemainingCorrect", "No documents remaining for correction.")
        add("Word_TranslateDocs_SuffixDescTranslateShort", "'{0}' (suffix '_{1}')")
        add("Word_TranslateDocs_SuffixDescCorrectShort", "modified (suffix '{0}')")
        ' Orphans are output files without a base file; {0} counts them and {1} describes the
        ' kind. The questions and buttons after it decide whether they are treated as base files.
        add("Word_TranslateDocs_FoundOrphanTranslate", "Found {0} translation-only file(s) for {1}, without a matching base file.")
        add("Word_TranslateDocs_FoundOrphanCorrect", "Found {0} correction-only file(s) for {1}, without a matching base file.")
        add("Word_TranslateDocs_ProcessOrphansTranslate", "Translate these files too (treat them as base files)?")
        add("Word_TranslateDocs_ProcessOrphansCorrect", "Correct these files too (treat them as base files)?")
        add("Word_TranslateDocs_BtnYesTranslateThem", "Yes, translate them too")
        add("Word_TranslateDocs_BtnYesCorrectThem", "Yes, correct them too")
        add("Word_TranslateDocs_BtnNoSkipThem", "No, skip them")
        ' Ready counts: the translate form takes a count and a language, for example "Ready to
        ' translate 4 document(s) to French", and the correct form takes only the count.
        add("Word_TranslateDocs_ReadyTranslate", "Ready to translate {0} document(s) to {1}. Continue?")
        add("Word_TranslateDocs_ReadyCorrect", "Ready to correct {0} document(s). Continue?")
        ' Three slots: position, total and file name, for example: Translating 2/4: a.docx.
        add("Word_TranslateDocs_ProgressTranslatingFile", "Translating {0}/{1}: {2}")
        add("Word_TranslateDocs_ProgressCorrectingFile", "Correcting {0}/{1}: {2}")
        add("Word_TranslateDocs_CompareFailed", "{0}: Corrected but compare document creation failed")
        add("Word_TranslateDocs_FileModeFailed", "{0}: {1} failed")
        add("Word_TranslateDocs_OperationCancelled", "Operation was cancelled.")
        add("Word_TranslateDocs_SuccessTranslated", "Successfully translated: {0} file(s)")
        add("Word_TranslateDocs_SuccessCorrected", "Successfully corrected: {0} file(s)")
        add("Word_TranslateDocs_TargetLanguage", "Target language: {0}")
        add("Word_TranslateDocs_CompareCreated", "Compare documents created with tracked changes")
        add("Word_TranslateDocs_FailedCount", "Failed: {0} file(s)")
        add("Word_TranslateDocs_AndMore", "  ... and {0} more")
        add("Word_TranslateDocs_LogCopied", "(Log copied to clipboard)")
        ' document.xml is the main part of a DOCX package; without it the file is not treated as a
        ' Word document.
        add("Word_TranslateDocs_InvalidDocxStructure", "Invalid DOCX structure - document.xml not found.")
        add("Word_TranslateDocs_NoProcessableText", "No processable text found.")
        add("Word_TranslateDocs_LargeDocWarning", "Document has {0} paragraphs. This may take several minutes. Continue?")
        add("Word_TranslateDocs_ProgressFileParagraphs", "{0} - {1} paragraphs")
        add("Word_TranslateDocs_ProgressTranslatingParas", "Translating {0} paragraphs")
        add("Word_TranslateDocs_ProgressCorrectingParas", "Correcting {0} paragraphs")
        ' Prefix with "{0} incomplete: ". Joined with Word_TranslateDocs_NoResultFromService,
        ' which starts in lower case, it reads, for example: a.docx incomplete: the AI service
        ' returned no result.
        add("Word_TranslateDocs_IncompletePrefix", "{0} incomplete: ")
        add("Word_TranslateDocs_NoResultFromService", "the AI service returned no result.")
        ' Three slots: file, paragraphs returned and paragraphs sent, for example: a.docx
        ' incomplete: the AI service returned 18 paragraphs for 20 sent.
        add("Word_TranslateDocs_IncompleteSegmentCount", "{0} incomplete: the AI service returned {1} paragraphs for {2} sent.")

        ' MARK: Outlook compare helper
        add("Outlook_Compare_NoComposeWindow", "No active compose window found. Please open an email in compose mode and try again.")
        ' Needs an HTML or RTF compose window, because that is where a Word editor exists.
        add("Outlook_Compare_NoWordEditor", "Unable to access the Word editor for this item. Please ensure you are in an HTML/RTF compose window.")
        add("Outlook_Compare_SelectFirst", "Please select the FIRST text range to compare in the compose window, then click 'Selection Ready'.")
        add("Outlook_Compare_SelectionReady", "Selection Ready")
        add("Outlook_Compare_TitleStep1", "{0} Compare Selected - Step 1")
        add("Outlook_Compare_NoFirstSelection", "No text was selected for the first range. Operation cancelled.")
        ' {0} is the character count and {1} is used twice, so passing a line break as {1} leaves
        ' an empty line before the second instruction.
        add("Outlook_Compare_SelectSecond", "First selection captured ({0} characters).{1}{1}Now please select the SECOND text range to compare, then click 'Selection Ready'.")
        add("Outlook_Compare_TitleStep2", "{0} Compare Selected - Step 2")
        add("Outlook_Compare_NoSecondSelection", "No text was selected for the second range. Operation cancelled.")
        add("Outlook_Compare_Identical", "The two selected text ranges are identical. No differences to show.")
        add("Outlook_Compare_Failed", "Failed to compare selected text: {0}")
        add("Outlook_Compare_CopiedToClipboard", "Comparison copied to clipboard with formatting.")
        add("Outlook_Compare_CopyFailed", "Failed to copy: {0}")
        add("Outlook_Compare_TitleResult", "{0} Text Comparison")
        add("Outlook_Compare_CompareTextFailed", "Failed to compare text: {0}")
        ' Heading for a comparison that was shown but not inserted into the email.
        add("Outlook_Compare_ResultNotInserted", "Comparison result (not inserted):")

        ' MARK: Outlook text processing:
        add("Outlook_Processing_SplashWordCompare", "Creating markup using the Word compare functionality (ignore any flickering and press 'No' if prompted) ...")
        ' The CompareDocs messages name an internal routine as text, like the Word error messages.
        add("Outlook_Processing_CompareDocsNoMailItem", "Error in CompareAndInsertTextCompareDocs: No active email item.")
        add("Outlook_Processing_CompareDocsError", "Error in CompareAndInsertTextCompareDocs: {0}")
        add("Outlook_Processing_FastNoMailItem", "No open mail item found.")
        add("Outlook_Processing_FastNoWordEditor", "Unable to access the Word editor.")
        add("Outlook_Processing_SplashCreatingMarkup", "Creating your markup ... press 'Esc' to abort")
        add("Outlook_Processing_InsertNoEditor", "Error in InsertFormattedText: Unable to access the necessary mail editor for this mail.")
        add("Outlook_Helpers_ClipboardCopyFailed", "Clipboard copy failed: {0}")
        ' Shown after several failed retries when another program holds the clipboard.
        add("Outlook_Helpers_ClipboardUnavailable", "Could not access the clipboard after several retries (another application may be holding it).")

        ' MARK: Outlook main files:
        add("Cmd_MainMenuError", "Error in MainMenu: {0}")
        ' The five inspector messages name the routine OpenInspectorAndReapplySelection as plain
        ' text, each with a different cause.
        add("Cmd_InspectorOpenFailed", "Error in OpenInspectorAndReapplySelection: Failed to open the ActiveInspector.")
        add("Cmd_InspectorNotAvailable", "Error in OpenInspectorAndReapplySelection: No active Inspector available.")
        add("Cmd_InspectorNotReady", "Error in OpenInspectorAndReapplySelection: The Inspector is not ready or no email item is active.")
        add("Cmd_InspectorRestoreSelectionFailed", "Error in OpenInspectorAndReapplySelection: Failed to restore the original selection: {0}")
        add("Cmd_InspectorError", "Error in OpenInspectorAndReapplySelection: {0}")
        add("Cmd_SelectionRetrieveFailed", "Failed to retrieve the selection: {0}")
        add("Cmd_SumupTitle", "{0} Sum-up")
        add("Cmd_TranslationResultTitle", "{0} Translation")
        add("Cmd_SumupUnreadTitle", "{0} Sum-up (of unanswered/unread mails)")
        ' Fallbacks in parentheses for a missing subject, sender or sent date.
        add("Cmd_NoSubject", "(no subject)")
        add("Cmd_UnknownSender", "(unknown sender)")
        add("Cmd_NoSentDate", "(no sent date)")
        add("Cmd_DraftReplyError", "Error in DraftReplyFromCurrentContext: {0}")
        ' The Diff-cap entries here repeat the Word_Processing ones word for word under Cmd_ keys,
        ' with the same three slots and the same trailing-space note.
        add("Cmd_DiffCapExceeded", "The selected text exceeds the defined cap for the Diff markup method at {0} chars (your selection has {1} chars). {2}How do you want to continue?")
        add("Cmd_DiffCapHtmlNote", "This may be because HTML codes have been inserted to keep the formatting (you can turn this off in the settings). ")
        add("Cmd_DiffCapUseWindow", "Use Diff in Window compare instead")
        add("Cmd_DiffCapUseDiff", "Use Diff")
        add("Cmd_MarkupOfInsertedText", "The assistant's proposal - decide what to keep.")
        add("Cmd_InsertAfterError", "Error in Command_InsertAfter: {0}")
        ' Explains that this button takes only text; images and files go to the chat pane.
        add("Cmd_ClipboardNoText", "The clipboard holds no text. Images, PDFs and other files are handled by the chat pane, which can take attachments; this button cannot.")
        add("Cmd_StatusReadingEmail", "Reading the email…")
        add("Cmd_StatusReadingSelection", "Reading selection…")
        ' Preview action labels. Cmd_Preview_FindContext puts the text to find in quotes, for
        ' example: Find: "total amount".
        add("Cmd_Preview_ReplaceSelection", "Replace selection")
        add("Cmd_Preview_InsertAtCursor", "Insert at cursor")
        add("Cmd_Preview_DeleteText", "Delete text")
        add("Cmd_Preview_ReplaceText", "Replace text")
        add("Cmd_Preview_FindContext", "Find: ""{0}""")

        ' MARK: Text file editor
        add("TextEditor_Title", "Text File Editor")
        ' The & before S makes Alt+S the mnemonic for Save in WinForms captions.
        add("TextEditor_BtnSave", "&Save")
        add("TextEditor_BtnMinifyJson", "Minify JSON")
        add("TextEditor_BtnPrettyJson", "Pretty JSON")
        add("TextEditor_BtnCheckJson", "Check JSON with AI")
        add("TextEditor_Processing", "Processing...")
        add("TextEditor_NoFilePath", "No file path was provided.")
        add("TextEditor_ErrValidateInput", "Unexpected error while validating input: {0}")
        ' The text editor errors put the detail {0} on its own line after vbCrLf.
        add("TextEditor_ErrReadFile", "Failed to read file:" & vbCrLf & "{0}")
        add("TextEditor_ErrLoadFile", "Unexpected error while loading the file:" & vbCrLf & "{0}")
        add("TextEditor_ErrJsonToggle", "JSON toggle failed: {0}")
        add("TextEditor_NoTextToProcess", "No text to process.")
        add("TextEditor_AiResultTitle", "AI Analysis Result")
        add("TextEditor_ErrAiProcessing", "Error processing with AI: {0}")
        add("TextEditor_InvalidPath", "Invalid file path or directory.")
        add("TextEditor_DirNotExist", "Directory does not exist: {0}")
        add("TextEditor_ErrBackupFile", "Failed to create backup file:" & vbCrLf & "{0}")
        add("TextEditor_ErrSaveFile", "Failed to save file:" & vbCrLf & "{0}")
        add("TextEditor_ErrSaveUnexpected", "Unexpected error while saving:" & vbCrLf & "{0}")
        add("TextEditor_ErrShowWindow", "Failed to display editor window:" & vbCrLf & "{0}")

        ' MARK: Quick Access Buttons
        add("QuickAccess_Title", "Quick Access Buttons")
        add("QuickAccess_Available", "Available")
        ' {0} is the maximum number of buttons, for example: Quick Access (max 6).
        add("QuickAccess_SelectedMax", "Quick Access (max {0})")
        add("QuickAccess_ToastTitle", "Quick Access updated")
        add("QuickAccess_ToastMessage", "Your ribbon buttons have been saved.")
        ' Quick Translate
        add("QuickTranslate_WindowTitle", "{0} Translate on-the-fly")
        ' Three lines joined by vbCrLf; the two output tips differ only in the third line, which
        ' says what clicking on a selection does in each output box.
        add("QuickTranslate_Tip_Output1", "Click on word: select and copy to clipboard." & vbCrLf & "Select text: auto-copies after brief pause." & vbCrLf & "Click on selection: translate to source language.")
        add("QuickTranslate_Tip_Output2", "Click on word: select and copy to clipboard." & vbCrLf & "Select text: auto-copies after brief pause." & vbCrLf & "Click on selection: use as new input text.")
        ' An empty source language means auto-detect, and Quick Translate shows (auto) as its
        ' placeholder.
        add("QuickTranslate_Tip_SourceLanguage", "Source language (leave empty for auto-detect)")
        add("QuickTranslate_Tip_TargetLanguage", "Target language")
        add("QuickTranslate_SourceAutoPlaceholder", "(auto)")
        add("QuickTranslate_BtnCopy2", "Copy 2")
        add("QuickTranslate_BtnClear2", "Clear 2")
        add("QuickTranslate_BtnCollapse", "Collapse")

        ' MARK: Excel helpers
        add("Excel_Helpers_ProcessingCells", "Processing cells... press 'Esc' to abort")
        ' Offers the whole worksheet when no cells are selected.
        add("Excel_Helpers_NoCellsSelected", "No cells are selected. Would you like to perform the operation on the entire worksheet?")
        add("Excel_Helpers_OperationCancelled", "Operation cancelled.")
        add("Excel_Helpers_AdjustHeightTitle", "Adjust Height")
        add("Excel_Helpers_AdjustHeightError", "Error in AdjustHeight: {0}")
        add("Excel_Helpers_AdjustNotesTitle", "Adjust Legacy Notes")
        add("Excel_Helpers_AdjustNotesError", "Error in AdjustLegacyNotes: {0}")
        ' Regular expressions
        add("Excel_Helpers_RegexTitle", "Regex Search & Replace")
        add("Excel_Helpers_RegexPatternPrompt", "Step 1: Enter your Regex pattern(s), one per line (more info about Regex: regexhelp.example/regexinfo):")
        add("Excel_Helpers_RegexOptionsPrompt", "Enter regex option(s) (i for IgnoreCase, m for Multiline, s for Singleline, c for Compiled, r for RightToLeft, e for ExplicitCapture):")
        ' Excel's replacement prompt has no "leave empty to only search" clause, unlike the Word
        ' version.
        add("Excel_Helpers_RegexReplacePrompt", "Step 2: Enter your replacement text(s), one on each line, matching to your pattern(s):")
        add("Excel_Helpers_RegexCountMismatch", "The number of regex patterns does not match the number of replacement lines. Aborting without any replacements done.")
        add("Excel_Helpers_RegexInvalidPattern", "Your regex pattern '{0}' is invalid ({1}). Aborting without any replacements done.")
        ' Same result form as Word but with the scope fixed to the selected cells.
        add("Excel_Helpers_RegexReplacementsMade", "{0} replacement(s) made in the selected cells.")
        add("Excel_Helpers_RegexError", "Error in RegexSearchReplace: {0}")

        ' MARK: Excel CSV analyzer
        add("Excel_Csv_Title", "{0} CSV Analyzer")
        add("Excel_Csv_DragDropLabel", "CSV or Text files (*.csv; *.txt)")
        ' Three filter pairs: both types together, then CSV alone, then TXT alone.
        add("Excel_Csv_DragDropFilter", "Supported Files|*.csv;*.txt|CSV Files (*.csv)|*.csv|Text Files (*.txt)|*.txt")
        add("Excel_Csv_NotCsvContinue", "The selected file is not .csv or .txt. Continue anyway?")
        ' The separator prompt recommends a single character; Excel_Csv_ParamColumns says the same
        ' separator is used to list columns.
        add("Excel_Csv_SeparatorPrompt", "Enter the CSV separator (single character is recommended):")
        add("Excel_Csv_FileEmpty", "The file appears to be empty.")
        ' {0} is the number of columns and {1} their names, for example: Header columns (3):
        ' id;name;date.
        add("Excel_Csv_HeaderColumns", "Header columns ({0}): {1}")
        add("Excel_Csv_LineCount", "Number of lines (excluding header): {0}")
        add("Excel_Csv_ProceedConfirm", "Proceed with parsing and analysis?")
        add("Excel_Csv_ParamPrompt", "Prompt for analysis")
        add("Excel_Csv_ParamSeparator", "CSV separator")
        add("Excel_Csv_ParamColumns", "Columns to process (empty = all; separate by same separator)")
        add("Excel_Csv_ParamChunkSize", "Chunk size in lines")
        ' Start and end lines use 0 for the entire file. Excel_Csv_EndBeforeStart rejects an end
        ' below the start, so start 10 with end 5 is refused.
        add("Excel_Csv_ParamStartLine", "Starting line in file (0 = entire file)")
        add("Excel_Csv_ParamEndLine", "Ending line in file (0 = entire file)")
        add("Excel_Csv_ParamResultRow", "Result start line (row in Excel)")
        ' Columns are numbered from 1, so 1 is column A and 3 is column C.
        add("Excel_Csv_ParamResultCol", "Result start column (1 = A)")
        add("Excel_Csv_ParamAttempts", "Number of attempts (in case of errors)")
        add("Excel_Csv_ParamsIntro", "Please set the CSV analysis parameters:")
        ' The 5-character minimum is stated only here.
        add("Excel_Csv_PromptTooShort", "Please provide a more detailed prompt (at least 5 characters).")
        add("Excel_Csv_HeaderNotParsed", "The header row could not be parsed.")
        add("Excel_Csv_ColumnsNotFound", "These columns were not found in the header: {0}")
        add("Excel_Csv_EndBeforeStart", "The ending line must be greater than or equal to the starting line.")
        add("Excel_Csv_ProgressLines", "Processing {0} of {1} lines...")
        ' Two counts, processed and total, for example: (processed 120 of 500 lines).
        add("Excel_Csv_Cancelled", "CSV analysis cancelled by user (processed {0} of {1} lines).")
        add("Excel_Csv_Completed", "CSV analysis completed (processed {0} of {1} lines).")
        add("Excel_Csv_Error", "Error in AnalyzeCsvWithLLM: {0}")
        add("Excel_Csv_ReportTitle", "Analysis Report")
        ' Report field labels, each ending in a colon; the two column headings that follow have no
        ' colon.
        add("Excel_Csv_ReportFilename", "Filename:")
        add("Excel_Csv_ReportDate", "Date:")
        add("Excel_Csv_ReportPrompt", "Prompt:")
        add("Excel_Csv_ReportModel", "Model:")
        add("Excel_Csv_ReportChunksize", "Chunksize:")
        add("Excel_Csv_ReportColumns", "Columns:")
        add("Excel_Csv_ReportColLines", "Line(s)")
        add("Excel_Csv_ReportColResult", "Result")
        add("Excel_Csv_NoFindings", "No findings.")
        ' Three slots: {0} comes first, then processed and total lines.
        add("Excel_Csv_ReportFooter", "Created by {0} (processed {1} of {2} lines)")
        add("Excel_Csv_ErrAiCallFailed", "AI call failed: {0}")
        add("Excel_Csv_ErrParse", "Could not parse the LLM response.")
        add("Excel_Csv_ErrEmpty", "Empty response from LLM.")
        add("Excel_Csv_ErrEmptyOrUnparsable", "Empty or unparsable response.")

        ' MARK: Excel_FactExtractor
        add("Excel_FactExtractor_Title", "{0} AI Data Extraction")
        add("Excel_FactExtractor_ProgressTitle", "{0} Data Extraction")
        add("Excel_FactExtractor_ProgressExtracting", "Extracting data...")
        add("Excel_FactExtractor_NoInstruction", "No extraction instruction provided.")
        add("Excel_FactExtractor_AiNoSchema", "AI did not return a schema. Aborting.")
        ' vbCrLf & vbCrLf pairs set the schema {0} apart between empty lines before the question.
        add("Excel_FactExtractor_AiSchemaProposal", "AI proposed this schema:" & vbCrLf & vbCrLf & "{0}" & vbCrLf & vbCrLf & "Proceed?")
        add("Excel_FactExtractor_UseSchema", "Use schema")
        ' The question takes two lines, and the two answers are overwrite at A1 or append below.
        add("Excel_FactExtractor_WorksheetHasContent", "Worksheet contains existing content." & vbCrLf & vbCrLf & "Choose insertion mode for fact table:")
        add("Excel_FactExtractor_OverwriteAtA1", "Overwrite at A1")
        add("Excel_FactExtractor_AppendBelow", "Append below existing")
        add("Excel_FactExtractor_SingleFileFailed", "Single-file extraction failed: {0}")
        add("Excel_FactExtractor_NoDataExtracted", "No data extracted.")
        add("Excel_FactExtractor_Completed", "Data extraction completed.")
        add("Excel_FactExtractor_EnumerateFailed", "Failed to enumerate files: {0}")
        add("Excel_FactExtractor_FolderNoSupported", "Folder contains no supported files.")
        add("Excel_FactExtractor_FailedFilesLine", "Failed files: {0}")
        add("Excel_FactExtractor_SummaryProcessed", "Processed files: {0}")
        add("Excel_FactExtractor_SummaryFailedNames", "Failed file names:")
        add("Excel_FactExtractor_Failed", "Data extraction failed: {0}")
        add("Excel_FactExtractor_Header", "Extract data into Excel")
        add("Excel_FactExtractor_LblSource", "Source")
        add("Excel_FactExtractor_BtnFile", "File")
        add("Excel_FactExtractor_BtnFolder", "Folder")
        add("Excel_FactExtractor_SourceHint", "Choose a single file or a folder of supported files.")
        ' Says subfolders are not searched, matching the Renamer's folder count message.
        add("Excel_FactExtractor_SourceFolderCount", "{0} supported file(s) found. Subfolders are not included.")
        add("Excel_FactExtractor_SelectFileTitle", "Select file to extract data from")
        ' Two filter pairs: the supported types, then all files.
        add("Excel_FactExtractor_FileFilter", "Supported files|*.pdf;*.docx;*.doc;*.txt;*.rtf;*.ini;*.csv;*.log;*.json;*.xml;*.html;*.htm|All files|*.*")
        add("Excel_FactExtractor_SelectFolderTitle", "Select folder with files to extract data from")
        add("Excel_FactExtractor_LblPreset", "Instruction preset")
        add("Excel_FactExtractor_NoLibrary", "No library configured")
        add("Excel_FactExtractor_LblLanguage", "Output language")
        add("Excel_FactExtractor_LblInstructions", "Extraction instructions")
        add("Excel_FactExtractor_InstructionsExample", "Example: Extract invoice date, vendor, invoice number, amount, currency, and payment due date.")
        add("Excel_FactExtractor_LblSchema", "Output columns / schema")
        add("Excel_FactExtractor_LblDateCols", "Date cols")
        add("Excel_FactExtractor_LblFromDate", "From date")
        add("Excel_FactExtractor_LblToDate", "To date")
        add("Excel_FactExtractor_LblSortCol", "Sort col")
        add("Excel_FactExtractor_LblSort", "Sort")
        add("Excel_FactExtractor_LblDateFormat", "Date format")
        add("Excel_FactExtractor_ChkOcr", "Use OCR for PDFs")
        add("Excel_FactExtractor_ChkMerge", "Allow row merging")
        ' Warns that results go into the active worksheet and that existing content is overwritten
        ' only after confirmation.
        add("Excel_FactExtractor_Warning", "Results will be inserted into the active worksheet. Existing content may be overwritten after confirmation.")
        add("Excel_FactExtractor_BtnRun", "Extract data")
        add("Excel_FactExtractor_BtnLibrary", "Edit library")
        add("Excel_FactExtractor_ValidateSource", "Please choose a source file or folder.")
        add("Excel_FactExtractor_ValidateFolderMissing", "The selected folder does not exist.")
        add("Excel_FactExtractor_ValidateFolderEmpty", "The selected folder contains no supported files.")
        add("Excel_FactExtractor_ValidateFileUnsupported", "Please choose a supported source file.")
        add("Excel_FactExtractor_ValidateInstructions", "Please enter extraction instructions or select a prepared instruction set.")
        add("Excel_FactExtractor_ValidateLanguage", "Please enter the output language.")
        ' Two slots: {0} comes first and the library name in quotes as {1}; the Renamer uses the
        ' same form.
        add("Excel_FactExtractor_LibraryEditorTitle", "{0} Local Library '{1}':")
        add("Excel_FactExtractor_LibrarySaved", "Any changes to the local library will be active the next time this feature is opened.")
        add("Excel_FactExtractor_LibraryOpenError", "Error while opening the local library:" & vbCrLf & "{0}")
        add("Excel_FactExtractor_NothingToInsert", "Nothing to insert.")
        add("Excel_FactExtractor_SummaryDirectory", "Directory:")
        add("Excel_FactExtractor_SummaryFilesProcessed", "Files processed:")
        add("Excel_FactExtractor_SummaryFilesFailed", "Files failed:")
        add("Excel_FactExtractor_SummaryFailedList", "Failed file list:")
        add("Excel_FactExtractor_InsertFailed", "Failed inserting into Excel: {0}")
        add("Excel_FactExtractor_SortAscending", "Ascending")
        add("Excel_FactExtractor_SortDescending", "Descending")

        ' MARK: LLM calls & error handling
        add("Ribbon_ActionFailed", "{0} failed: {1}")
        add("Llm_AbortedByUser", "Aborted by user.")
        add("Llm_WaitingForResponse", "Waiting for the AI to respond...")
        add("Llm_ProxyNoAttachments", "Files and images cannot be sent from here. Please use the chat pane, which takes attachments.")
        add("Llm_UnsupportedMimeType", "Error: The file/object provided is of an unsupported MIME type ({0}). None of the configured variants accept this type.")
        ' {0} is the HTTP status code and {1} the one that tried to slow down and wait; the text
        ' gives two possible causes.
        add("Llm_HttpErrorOverloaded", "HTTP Error {0} when accessing the LLM endpoint: This error is typically either because (1) the server resource is exhausted on the side of the provider (retry it later or reduce the work load; {1} already tried to slow down and wait, but this could not overcome the overload condition), or (2) you have not yet correctly configured your service account (e.g., with OpenAI API, you have to have a credit card registered and an amount entered before you generate your API key).")
        add("Llm_HttpError", "HTTP Error {0} when accessing the LLM endpoint: {1}")
        add("Llm_UnexpectedError", "An unexpected error occurred when accessing the LLM endpoint: {0}")

        ' MARK: Log Stats
        add("Log_StatsTitle", "{0} Log Statistics")
        ' Both date prompts expect yyyy-MM-dd, and an empty answer means no limit on that side.
        add("Log_StatsStartDatePrompt", "Start date (yyyy-MM-dd) or empty")
        add("Log_StatsEndDatePrompt", "End date (yyyy-MM-dd) or empty")
        add("Log_StatsLoggingOff", "Logging is switched off.")
        add("Log_StatsDirNotAccessible", "Log directory does not exist or could not be accessed.")
        add("Log_StatsNoLogFiles", "No log files found.")
        add("Log_StatsProgressAnalyzing", "Analyzing log files...")
        add("Log_StatsCancelledByUser", "Analysis cancelled by user.")
        add("Log_StatsProgressProcessingFile", "Processing file {0} of {1}...")
        ' {0} names where the log content was found.
        add("Log_StatsWindowIntro", "The following log statistics were compiled based on the content found in {0}")
        add("Log_StatsErrorPrefix", "Error in AnalyzeLogs: ")

        ' MARK: Embeddings
        add("Embeddings_ModelNotFound", "Error in EmbeddingStore: Embedding model not found: {0}")
        add("Embeddings_VocabularyNotFound", "Error in EmbeddingStore: Embedding vocabulary not found: {0}")
        add("Embeddings_TokenizerInitFailed", "Error in EmbeddingStore: Failed to initialize tokenizer")
        add("Embeddings_OnnxSessionInitFailed", "Error in EmbeddingStore: Failed to initialize ONNX session")

        ' MARK: Anonymize (shared helpers)
        add("Anonymize_Title", "{0} Anonymization")
        add("Anonymize_AskAnonymize", "Do you want to anonymize?")
        add("Anonymize_AskAnonymizeAndShow", "Do you want to anonymize and see the text?")
        ' "type = 3" is the file-based type, which Cmd_AnonTypeFileBased shows as "3 - file
        ' based".
        add("Anonymize_NoPatternsFound", "No patterns found in file or file missing for type = 3.")
        ' The doubled quotes show "..." in the text; the file name goes in quotes as {0}. The next
        ' entry is the same prompt without a file.
        add("Anonymize_EnterEntitiesWithFile", "Enter entities to anonymize (comma-separated); you can use wildcards and ""...""; default comes from your file '{0}':")
        add("Anonymize_EnterEntities", "Enter entities to anonymize (comma-separated); you can use wildcards and ""..."":")
        add("Anonymize_ReviewPrompt", "Review your anonymized text. You may edit it before having it processed:")
        ' Warns not to change placeholders, formatting code or the number of lines in the reviewed
        ' text.
        add("Anonymize_ReviewRemark", "You can choose to go on with the original text or your edits. Do not remove formatting code and do not change placeholders. Also avoid adding or removing lines, as this may distort the formatting of the results.")
        add("Anonymize_ErrorLoadingSettings", "Error loading anonymization settings: {0}")
        add("Anonymize_ErrorExtractingMode", "Error extracting mode: {0}")
        add("Anonymize_ErrorExtractingType", "Error extracting type: {0}")
        add("Anonymize_ErrorSavingSettings", "Error saving settings: {0}")
        add("Anonymize_ErrorDuringAnonymize", "Error during AnonymizeText: {0}")
        add("Anonymize_ErrorDuringReidentify", "Error during ReIdentifyText: {0}")
        add("Anonymize_ErrorExportingMappings", "Error exporting entity mappings: {0}")
        add("Anonymize_InvalidPattern", "Invalid pattern '{0}': {1}")
        add("Anonymize_InvalidRegex", "Invalid regex '{0}': {1}")
        add("Anonymize_ErrorBuildingPatterns", "Error building patterns from input: {0}")
        add("Anonymize_ErrorParsingFile", "Error parsing anonymization file: {0}")
        add("Anonymize_ErrorBuildingDefaultPrompt", "Error building default prompt from file: {0}")

        ' MARK: Program variables strings
        add("Vars_ErrorRenamingBak", "Error renaming file to .bak: {0}")
        add("Vars_RegistryValueWritten", "Written value '{0}' to the registry at '{1}.'")
        add("Vars_RegistryWriteFailed", "Error: Unable to write to the registry at '{0}'. {1}")
        ' Registry errors name GetFromRegistry as text; {0} is the hive or key that failed.
        add("Vars_RegistryInvalidHive", "Error in GetFromRegistry - invalid registry hive: {0}")
        add("Vars_RegistryKeyNotFound", "Error in GetFromRegistry - Registry key not found: {0}")
        add("Vars_DomainUnknown", "Error in GetDomain - unable to determine the domain name or workgroup.")
        add("Vars_DomainError", "Error in GetDomain - Error retrieving domain or workgroup: {0}")
        ' Two slots: {0} comes first and the detected environment in quotes as {1}.
        add("Vars_WrongDomain", "This copy of {0} may not be executed in this network environment (which is '{1}'). The domain has to be added to the code by your administrator.")
        add("Vars_ConfigureParameters", "Please configure your parameters:")
        add("Vars_ParametersTitle", "{0} Parameters")
        ' Sends scanned PDFs to the chat pane, which takes attachments.
        add("Vars_ScannedPdfNotSupported", "Scanned PDFs cannot be read here any more. Drop the file into the chat pane instead - it can take attachments.")

        ' MARK: Settings module
        add("Settings_ConfigFileNotFound", "Error: Configuration file '{0}' not found. Please Sign In first.")
        add("Settings_ConfigUpdated", "Configuration updated.")
        add("Settings_ConfigSavedLocally", "Configuration saved locally.")
        add("Settings_ErrorUpdatingConfig", "Error updating configuration file: {0}")
        add("Settings_CannotResetFileNotFound", "Cannot reset: file '{0}' not found.")
        add("Settings_ConfigFileUpdated", "Configuration file has been updated.")
        add("Settings_ErrorResettingConfig", "Error resetting configuration file: {0}")
        add("Settings_AboutLinkFailed", "Error in ShowAboutWindow - unable to open the link.")

        ' MARK: error message:
        add("Error_InsertTextWithFormat", "InsertTextWithFormat Error: {0}")
        add("Error_RemoveTrailingCr", "RemoveTrailingCr Error: {0}")
        ' Two slots: a message prefix and the original value in parentheses, for example: Invalid
        ' value. Using original ('30').
        add("CustomForm_UsingOriginal", "{0} Using original ('{1}').")
        ' "null" here is literal text in the message.
        add("CustomForm_SelectValueNoItems", "SelectValue Error: Items collection must not be null.")

        ' MARK: Excel_Processing.vb - Formula / cell processing strings
        add("Excel_Processing_SelectCellsWithContent", "Please select cells (with content) to be processed.")
        ' {0} is the one that cannot act, at the start of the sentence.
        add("Excel_Processing_CellsBlocked", "{0} cannot do anything because the cells are blocked.")
        add("Excel_Processing_MaxTokenWarning", "The content of the selected cells is larger than the maximum output your LLM can supposedly generate. Therefore, the output may be shorter than expected based on maximum tokens supported, which is {0} tokens. Your input (with formatting information, as the case may be) is estimated to be {1} tokens. Therefore, check whether the output is complete.")
        ' Five slots joined with vbCrLf: {0} who, {1} count, {2} cells, {3} reasons and {4} log
        ' path, each block set apart by empty lines.
        add("Excel_Processing_SkippedCells", "{0} could not get a result for {1} cell(s) and left them unchanged: {2}." & vbCrLf & vbCrLf & "Reasons:" & vbCrLf & "{3}" & vbCrLf & vbCrLf & "Diagnostic log path copied to clipboard:" & vbCrLf & "{4}")
        add("Excel_Processing_PaneInsertBrackets", "You can let {0} insert the square brackets into your worksheet, where possible")
        add("Excel_Processing_ConfirmInsertBrackets", "Shall {0} insert the square brackets into your worksheet, where possible?")
        add("Excel_Processing_ImplementationCompleted", "Implementation of the instructions completed (to the extent possible). They are also in the clipboard.")
        add("Excel_Processing_PaneCopyChoice", "Choose to copy your edited or original text to clipboard. You can also copy & paste from the pane.")
        add("Excel_Processing_ClipboardOnOK", "If you chose OK, it will be put in the clipboard.")
        add("Excel_Processing_PreviewTitle", "Review Excel cell updates")
        add("Excel_Processing_PreviewIntroOne", "Review the worksheet update before it is applied.")
        ' The preview intro has a single form and a plural form with {0}, so 4 gives: Review these
        ' 4 worksheet updates before they are applied.
        add("Excel_Processing_PreviewIntroMany", "Review these {0} worksheet updates before they are applied.")
        ' Column headings of the cell preview, followed by the two type words (Formula, Value) and
        ' the (blank) marker for empty cells.
        add("Excel_Processing_ColSheet", "Sheet")
        add("Excel_Processing_ColCell", "Cell")
        add("Excel_Processing_ColType", "Type")
        add("Excel_Processing_ColCurrent", "Current")
        add("Excel_Processing_ColProposed", "Proposed")
        add("Excel_Processing_TypeFormula", "Formula")
        add("Excel_Processing_TypeValue", "Value")
        add("Excel_Processing_BlankCell", "(blank)")
        add("Excel_Processing_CellNotFound", "Could not find cell {0} on worksheet '{1}'. It was left unchanged.")
        ' Three slots: formula, who and cell, for example: Error: Excel rejected the formula
        ' '=SUMM(A1)' that the assistant tried to assign to the cell B2.
        add("Excel_Processing_FormulaRejected", "Error: Excel rejected the formula '{0}' that {1} tried to assign to the cell {2}.")
        add("Excel_Processing_FormulaInsertError", "An error occurred when trying to insert the formula '{0}' in cell {1}: {2}")
        add("Excel_Processing_CellUpdateError", "An error occurred when trying to update cell {0}: {1}")
        add("Excel_Processing_NoWorksheetContent", "No content could be retrieved from the selected worksheet(s).")
        add("Excel_Processing_AddAllWorksheets", "Add all worksheets")
        add("Excel_Processing_AddAllOtherWorksheets", "Add all other worksheets")
        add("Excel_Processing_ChooseWorksheet", "Choose worksheet to add …")
        add("Excel_Processing_NoWorksheetAvailable", "No worksheet available to apply instructions.")
        add("Excel_Processing_SplashImplementing", "Implementing... press 'Esc' to abort")
        add("Excel_Processing_ValueRejected", "Error: Excel rejected the formula or value '{0}' that {1} tried to assign to the cell {2}.")
        add("Excel_Processing_ValueInsertError", "An error occurred when trying to insert the formula or value '{0}' in cell {1}: {2}")
        add("Excel_Processing_ConvertedFormulaFailed", "Failed to set converted formula: {0}")
        ' #NAME? is Excel's error value for an unknown function or name; it is part of the
        ' message.
        add("Excel_Processing_FormulaNameError", "Excel rejected the formula '{0}' for cell {1}. Resulted in #NAME?.")
        add("Excel_Processing_ComErrorFormula", "COM Error setting formula: {0}")
        add("Excel_Processing_GeneralErrorFormula", "General error setting formula: {0}")
        add("Excel_Processing_ErrorSizeOfWorksheet", "Error in SizeOfWorksheet: {0}")
        add("Excel_Processing_ErrorDuringUndo", "Error during undo: {0}")

        ' MARK: Excel files
        add("Excel_Files_DirTooManyFiles", "The directory '{0}' contains {1} supported files, but the maximum is {2}." & vbCrLf & vbCrLf & "Only the first {2} files will be loaded. Continue?")
        add("Excel_Files_DirConfirmLoad", "The directory '{0}' contains {1} files to load. Continue?")
        add("Excel_Files_NoSupportedInDir", "No supported files found in directory '{0}'.")
        ' Three parts joined by vbCrLf & vbCrLf. {0} is the directory and {1} the number of PDF
        ' files.
        add("Excel_Files_OcrPrompt", "The directory '{0}' contains {1} PDF files." & vbCrLf & vbCrLf & "Some PDFs may require OCR (optical character recognition) to extract text from scanned documents or images." & vbCrLf & vbCrLf & "How would you like to handle OCR for these PDF files?")
        add("Excel_Files_OcrAll", "Enable OCR for all PDFs")
        add("Excel_Files_OcrIndividually", "Choose individually for each PDF")
        ' The third choice is a caption telling the user to close the window to abort, not a
        ' button that aborts.
        add("Excel_Files_OcrAbort", "Close this window to abort")
        add("Excel_Files_SelectFileToInclude", "Select a file to include")
        add("Excel_Files_SelectDirToInclude", "Select a directory to include")
        add("Excel_Files_NoFileSelectedContinue", "No file selected. Do you want to continue or abort?")
        add("Excel_Files_NoDirSelectedContinue", "No directory selected. Do you want to continue or abort?")
        add("Excel_Files_Proceed", "Proceed")
        add("Excel_Files_ProceedQuestion", "Do you want to proceed with these files?")
        add("Excel_Files_SummaryTitle", "File inclusion summary:")
        add("Excel_Files_SummaryLoaded", "Successfully loaded ({0} files):")
        ' {1:N0} prints the character count with group separators and no decimals, so 12345 shows
        ' as "12,345" under an English culture.
        add("Excel_Files_SummaryLoadedItem", "  • {0} ({1:N0} chars)")
        add("Excel_Files_SummaryTotalChars", "  Total: {0:N0} characters")
        ' Starts with the ⚠ sign, a non-ASCII character kept in the literal.
        add("Excel_Files_SummaryPdfImages", "⚠ PDFs that may contain images/scans ({0} file(s)):")
        add("Excel_Files_SummaryPdfImagesNote", "  (Text extraction may be incomplete - OCR was not available or not performed)")
        add("Excel_Files_SummaryFailed", "Failed to load ({0} items):")
        add("Excel_Files_SummaryBullet", "  • {0}")
        add("Excel_Files_SummaryIgnored", "Ignored unsupported files:")
        add("Excel_Files_SummaryIgnoredItem", "  • {0}: {1} file(s)")
        add("Excel_Files_StatusGatheringWorksheet", "Gathering content from your worksheet…")
        add("Excel_Files_StatusGatheringSelection", "Gathering selected cells…")
        ' Preview labels for cell or range actions; {0} is the address, for example: Set range
        ' A1:C3.
        add("Excel_Files_PreviewSetCell", "Set cell {0}")
        add("Excel_Files_PreviewCell", "Cell {0}")
        add("Excel_Files_PreviewSetRange", "Set range {0}")
        add("Excel_Files_PreviewRange", "Range {0}")
        add("Excel_Files_PreviewClear", "Clear {0}")
        add("Excel_Files_PreviewCellOrRange", "Cell/range {0}")
        add("Excel_Files_PreviewClearRange", "Clear range {0}")

        ' MARK: Excel Renamer
        add("Excel_Renamer_NoInstruction", "No rename instruction provided.")
        add("Excel_Renamer_ReferenceEmpty", "The file you have selected is empty or not supported - exiting.")
        add("Excel_Renamer_ReferenceFailed", "Reference document selection failed: {0}")
        add("Excel_Renamer_EnumerateFailed", "Failed to enumerate files: {0}")
        add("Excel_Renamer_FolderNoSupportedFiles", "Folder contains no supported files.")
        add("Excel_Renamer_ProgressTitle", "{0} AI Rename")
        add("Excel_Renamer_ProgressRenamingFiles", "Renaming files...")
        add("Excel_Renamer_ProgressReading", "Reading: {0}")
        add("Excel_Renamer_ProgressRenaming", "Renaming: {0}")
        ' The Renamer errors start with " -> " so they can be appended to a file name, for
        ' example: a.pdf -> rename failed: in use.
        add("Excel_Renamer_ErrReadFailed", " -> read failed: {0}")
        add("Excel_Renamer_ErrEmptyContent", " -> empty or unreadable content")
        add("Excel_Renamer_ErrAiService", " -> AI service error: {0}")
        add("Excel_Renamer_ErrEmptyName", " -> the AI service returned an empty name")
        add("Excel_Renamer_ErrSanitizedEmpty", " -> sanitized filename empty")
        add("Excel_Renamer_ErrRenameFailed", " -> rename failed: {0}")
        ' Summary lines of a rename run: processed, renamed, aborted, then the mappings and errors
        ' headings.
        add("Excel_Renamer_SummaryProcessed", "Processed files: {0}")
        add("Excel_Renamer_SummaryRenamed", "Renamed successfully: {0}")
        add("Excel_Renamer_SummaryAborted", "Operation aborted by user after {0} files.")
        add("Excel_Renamer_SummaryMappings", "Mappings:")
        add("Excel_Renamer_SummaryErrors", "Errors:")
        add("Excel_Renamer_ResultsHeader", "AI Rename results:")
        add("Excel_Renamer_CompletedClipboard", "AI Rename completed and result in the clipboard.")
        add("Excel_Renamer_Completed", "AI Rename completed.")
        add("Excel_Renamer_Failed", "AI Rename failed: {0}")
        add("Excel_Renamer_DialogTitle", "{0} AI File Renamer")
        add("Excel_Renamer_HeaderTitle", "Rename files from their content")
        add("Excel_Renamer_LblFolder", "Folder to rename")
        add("Excel_Renamer_BtnBrowse", "Browse")
        add("Excel_Renamer_NoFolderSelected", "No folder selected.")
        add("Excel_Renamer_NoSupportedFilesInFolder", "No supported files found in this folder.")
        add("Excel_Renamer_SupportedFilesFound", "{0} supported file(s) found. Subfolders are not included.")
        add("Excel_Renamer_SelectFolderPrompt", "Select folder with files to rename")
        add("Excel_Renamer_LblInstruction", "Naming instruction")
        ' Gives an example naming pattern with bracketed parts.
        add("Excel_Renamer_InstructionHint", "Example: [YYYY-MM-DD] [Main Topic] - [Document Type]. Keep names short and specific.")
        add("Excel_Renamer_LblPreset", "Instruction preset")
        add("Excel_Renamer_NoLibraryConfigured", "No library configured")
        add("Excel_Renamer_LblOutputLanguage", "Output language")
        add("Excel_Renamer_ChkReference", "Use reference document")
        add("Excel_Renamer_ChkOcr", "Use OCR for PDFs")
        ' Warns that files are renamed in place and suggests working on a copy.
        add("Excel_Renamer_WarningInPlace", "Files are renamed in place. Use a copied folder if you want a backup first.")
        add("Excel_Renamer_BtnRename", "Rename files")
        add("Excel_Renamer_BtnEditLibrary", "Edit library")
        add("Excel_Renamer_ValChooseFolder", "Please choose the folder containing files to rename.")
        add("Excel_Renamer_ValEnterInstruction", "Please enter a naming instruction or select a prepared instruction set.")
        add("Excel_Renamer_ValEnterLanguage", "Please enter the output language for generated filenames.")
        add("Excel_Renamer_ValNoSupportedFiles", "The selected folder contains no supported files.")
        ' {0} is the number of files to rename.
        add("Excel_Renamer_ConfirmRename", "Rename {0} file(s) in this folder?")
        add("Excel_Renamer_LocalLibraryTitle", "{0} Local Library '{1}':")
        add("Excel_Renamer_LocalLibraryChanged", "Any changes to the local library will be active the next time this feature is opened.")
        add("Excel_Renamer_LocalLibraryError", "Error while opening the local library:")

        ' MARK: Common_Core / File_Core / DragDrop
        add("DragDrop_SupportedFormatsExcel", "Supported are Text Files (*.txt; *.ini; *.csv; *.log; *.json; *.xml; *.html; *.htm), RTF Files (*.rtf), Word Documents (*.doc; *.docx) and PDF Files (*.pdf)")
        add("Excel_Common_FullDetailsSavedTo", "Full details saved to:")
        ' Six filter pairs, without an all-files entry; DragDrop_DefaultFilter on the next line
        ' has the same pairs and adds All Files as a seventh.
        add("Word_Files_DialogFilter", "Supported Files|*.txt;*.rtf;*.doc;*.docx;*.pdf;*.ini;*.csv;*.log;*.json;*.xml;*.html;*.htm;*.pptx|Text Files (*.txt;*.ini;*.csv;*.log;*.json;*.xml;*.html;*.htm)|*.txt;*.ini;*.csv;*.log;*.json;*.xml;*.html;*.htm|Rich Text Files (*.rtf)|*.rtf|Word Documents (*.doc;*.docx)|*.doc;*.docx|PDF Files (*.pdf)|*.pdf|Powerpoint Files (*.pptx)|*.pptx")
        add("DragDrop_DefaultFilter", "Supported Files|*.txt;*.rtf;*.doc;*.docx;*.pdf;*.pptx;*.ini;*.csv;*.log;*.json;*.xml;*.html;*.htm|Text Files (*.txt;*.ini;*.csv;*.log;*.json;*.xml;*.html;*.htm)|*.txt;*.ini;*.csv;*.log;*.json;*.xml;*.html;*.htm|Rich Text Files (*.rtf)|*.rtf|Word Documents (*.doc;*.docx)|*.doc;*.docx|PDF Files (*.pdf)|*.pdf|Powerpoint Files (*.pptx)|*.pptx|All Files (*.*)|*.*")
        add("DragDrop_SupportedFormatsWord", "Supported are Text Files (*.txt; *.ini; *.csv; *.log; *.json; *.xml; *.html; *.htm), RTF Files (*.rtf), Word Documents (*.doc; *.docx), PDF Files (*.pdf) and Powerpoint Files (*.pptx)")

        ' MARK: Word commands
        add("Cmd_CheckIIContinueAfterImport", "The content of your document has been inserted into a new document. Continue with the checking process?")
        ' Local or central instructions; the set is created if it does not exist yet.
        add("Cmd_RedactionEditLocalOrCentral", "Do you want to edit the local or central redaction instructions set (if it does not yet exist, it will be created)?")
        add("Cmd_RedactionLocal", "Local")
        add("Cmd_RedactionCentral", "Central")
        add("Cmd_RedactionCreateFailed", "Failed to create initial redaction instructions file ({0}): {1}")
        add("Cmd_RedactionEditorTitle", "{0} Redaction Instructions '{1}':")
        ' The two no-markup questions (anonymize and Switch Party) share the answer
        ' Cmd_ContinueWithMarkup.
        add("Cmd_AnonNoMarkup", "As per your current settings no markup will be applied. For anonymizing a larger text, doing a markup may be a better choice. How do you want to continue?")
        add("Cmd_ContinueWithMarkup", "Continue with a markup")
        add("Cmd_SwitchPartyNoMarkup", "As per your current settings no markup will be applied. For using 'Switch Party' on a larger texts, markup may be a better choice. How do you want to continue?")
        ' Word version of the five-step intro: {0} appears twice, and vbCrLf pairs leave empty
        ' lines. Steps 1 and 2 differ from the Outlook intro, which gathers open emails instead.
        add("Cmd_DefineMyStyleIntroWord", "You are about to have {0} create a profile of your writing style. There are five steps:" & vbCrLf & vbCrLf & "1. If you have selected text, this will be used as a sample." & vbCrLf & "2. You select one, all or none of the open Word documents as further samples." & vbCrLf & "3. You can tell the analysis what to pay particular attention to (optional)." & vbCrLf & "4. You can review and amend the analysis, including the final style instruction." & vbCrLf & "5. The result is saved as a writing style in your Syravio account and is then available in Word, Outlook, the {0} app and chat.")
        add("Cmd_MyStyleNoSample", "No writing sample was selected and no additional document was added.")
        add("Cmd_DefineMyStyleAnalysisWord", "The AI provided the following style analysis and style instruction based on your text samples:")
        ' {0} is the model the keys belong to; the answers that follow are numbered 3 (file based)
        ' and 4 (prompt).
        add("Cmd_AnonTypeQuestion", "Which anonymization type do you want (using keys for '{0}')?")
        add("Cmd_AnonTypeFileBased", "3 - file based")
        add("Cmd_AnonTypePrompt", "4 - prompt")
        ' Stored with Markdown bold markers.
        add("Cmd_AnonEntitiesHeading", "**Entities:**")
        add("Cmd_AnonResultIntro", "The anonymization returned the following text:")
        ' Two slots: the keys file and the model, each in quotes.
        add("Cmd_AnonResultCaution", "Beware that this anonymization depends entirely on the keys you provided in your file '{0}' (for your model '{1}') or your prompt. Check the result. Choose what to put into the clipboard.")
        add("Cmd_AnonNotConfigured", "No anonymization keys are set up on this machine, so term-based anonymization is unavailable. Your administrator configures it. The AI anonymization in the same menu works without this configuration.")
        add("Cmd_StatusReadingDocument", "Reading your document…")
        add("Cmd_StatusReadingOtherDocs", "Reading other open documents…")
        ' Comment preview labels. Cmd_Preview_AnchoredTo puts the anchor text in quotes as {0}.
        add("Cmd_Preview_AddComment", "Add comment")
        add("Cmd_Preview_ModifyComment", "Modify comment")
        add("Cmd_Preview_DeleteComment", "Delete comment")
        add("Cmd_Preview_ReplyToComment", "Reply to comment")
        add("Cmd_Preview_AnchoredTo", "Anchored to: ""{0}""")
        add("Cmd_Preview_AnchoredToSelection", "Anchored to current selection")
        add("Cmd_Preview_CommentId", "Comment id: {0}")

        ' MARK: DiscussCopilot
        add("Discuss_Msg_KnowledgePersisted", "Knowledge persisted to temporary storage ({0:N0} characters).")
        add("Discuss_Msg_PersistFailed", "Failed to persist knowledge: {0}")
        add("Discuss_Msg_NoKnowledgeToPersist", "No knowledge loaded to persist. Load knowledge first, then check this box.")
        ' Warns that deleting the persisted file cannot be undone once Word is closed; the two
        ' answers follow.
        add("Discuss_Ask_DeletePersisted", "Do you want to delete the persisted knowledge file? This cannot be undone if you quit Word.")
        add("Discuss_Btn_YesDelete", "Yes, delete")
        add("Discuss_Btn_NoKeepIt", "No, keep it")
        add("Discuss_Msg_PersistedFileDeleted", "Persisted knowledge file deleted.")
        add("Discuss_Msg_DeletePersistedFailed", "Failed to delete persisted knowledge: {0}")
        add("Discuss_Msg_PersistSettingError", "Error handling persist knowledge setting: {0}")
        add("Discuss_Tip_CurrentlyStoredIn", "Currently stored in: {0}")
        add("Discuss_PersistedKnowledgeLabel", "(Persisted Knowledge)")
        add("Discuss_Msg_KnowledgeRestoredPersisted", "Knowledge restored from persisted storage ({0:N0} characters).")
        add("Discuss_Msg_RestorePersistedFailed", "Failed to restore persisted knowledge: {0}")
        add("Discuss_Msg_KnowledgeRestoredFile", "Knowledge restored from file: {0} ({1:N0} characters).")
        add("Discuss_Msg_NoSupportedFilesSavedDir", "No supported files found in previously saved directory: {0}")
        add("Discuss_Msg_KnowledgeRestoredDir", "Knowledge restored from directory: {0} file(s), {1:N0} characters.")
        add("Discuss_Msg_DirLoadFailed", "Failed to load any files from directory: {0}")
        add("Discuss_Msg_RestoreError", "Error restoring knowledge: {0}")
        add("Discuss_Msg_NoPersonasLoaded", "No personas could be loaded. Please check your persona configuration files.")
        add("Discuss_Msg_PersonaPathNotFile", "Persona path must be a file, not a directory: {0}")
        add("Discuss_Msg_PersonaFileError", "Error loading persona file: {0}")
        ' INI_DiscussCopilotPath and INI_DiscussCopilotPathLocal are setting names written
        ' literally, as in the other persona messages.
        add("Discuss_Msg_NoPersonasConfigured", "No personas configured. Please configure INI_DiscussCopilotPath or INI_DiscussCopilotPathLocal in your settings.")
        add("Discuss_Btn_EditLocalPersonas", "Edit Local Personas")
        add("Discuss_SelectPersonaPrompt", "Select the persona discussing:")
        add("Discuss_SelectPersonaTitle", "{0} - Select Persona")
        add("Discuss_Msg_PersonaChanged", "Persona changed to: {0}")
        add("Discuss_Msg_LocalPersonaPathNotConfigured", "INI_DiscussCopilotPathLocal is not configured in your settings.")
        add("Discuss_Msg_CannotCreateFile", "Cannot create file: {0}")
        add("Discuss_EditLocalPersonasTitle", "{0} - Edit Local Personas:")
        add("Discuss_Msg_LocalPersonasReloaded", "Local personas reloaded.")
        add("Discuss_Msg_MissionFileError", "Error loading mission file: {0}")
        add("Discuss_Msg_NoPersonaLibrary", "No persona library is configured. Missions require a persona library path (INI_DiscussCopilotPathLocal or INI_DiscussCopilotPath).")
        add("Discuss_NoMission", "No mission")
        add("Discuss_EditMissionLibrary", "Edit mission library...")
        add("Discuss_SelectMissionPrompt", "Select a mission (optional behavioral target):")
        add("Discuss_SelectMissionTitle", "{0} - Select Mission")
        add("Discuss_Msg_MissionCleared", "Mission cleared.")
        add("Discuss_EditMissionsReloadTitle", "{0} - Edit Missions (changes active after reload):")
        add("Discuss_Msg_MissionSet", "Mission set to: {0}")
        add("Discuss_DragDropLabel", "... a document you want to use as a knowledge file or folder to use all documents contained therein, or click Browse")
        add("Discuss_Ask_DeleteKnowledge", "No file was selected. Do you want to delete the currently loaded knowledge?")
        add("Discuss_Btn_YesDeleteKnowledge", "Yes, delete knowledge")
        add("Discuss_Msg_KnowledgeDeleted", "Knowledge deleted.")
        add("Discuss_Msg_PathNotExist", "Selected path does not exist.")
        ' {1} appears twice, so the limit is filled once and shown twice.
        add("Discuss_Ask_TooManyFiles", "The directory contains {0} supported files, but the maximum is {1}." & vbCrLf & vbCrLf & "Only the first {1} files will be loaded. Continue?")
        add("Discuss_Ask_ConfirmFileCount", "The directory contains {0} files to load. Continue?")
        add("Discuss_Msg_NoSupportedFilesInDir", "No supported files found in directory '{0}'.")
        ' Question, then a note after an empty line built from vbCrLf & vbCrLf.
        add("Discuss_Ask_EnableOcr", "Some files may require OCR (optical character recognition) to extract text. Enable OCR for PDF processing?" & vbCrLf & vbCrLf & "Note: OCR may take longer but allows reading scanned documents and images.")
        add("Discuss_Btn_YesEnableOcr", "Yes, enable OCR")
        add("Discuss_Btn_NoSkipOcr", "No, skip OCR")
        add("Discuss_Summary_Header", "Knowledge loading summary:")
        add("Discuss_Summary_Loaded", "Successfully loaded ({0} files):")
        ' Knowledge summary lines that copy the Excel_Files summary lines word for word under
        ' Discuss_ keys.
        add("Discuss_Summary_LoadedItem", "  • {0} ({1:N0} chars)")
        add("Discuss_Summary_TotalChars", "  Total: {0:N0} characters")
        add("Discuss_Summary_Failed", "Failed to load ({0} items):")
        add("Discuss_Summary_Item", "  • {0}")
        add("Discuss_Summary_PdfWarning", "⚠ PDFs that may contain images/scans ({0} file(s)):")
        add("Discuss_Summary_PdfNote", "  (Text extraction may be incomplete - OCR was not available or not performed)")
        add("Discuss_Summary_Ignored", "Ignored unsupported files:")
        add("Discuss_Summary_IgnoredItem", "  • {0}: {1} file(s)")
        add("Discuss_Ask_UseKnowledge", "Do you want to use this knowledge?")
        add("Discuss_Btn_YesProceed", "Yes, proceed")
        add("Discuss_Btn_NoRetry", "No, retry")
        add("Discuss_Msg_LoadFailedOrEmpty", "Failed to load knowledge or all files are empty.")
        add("Discuss_Msg_KnowledgeLoadedPersisted", "Knowledge loaded and persisted ({0:N0} characters from {1} file(s)).")
        add("Discuss_Msg_KnowledgeLoadedPersistFailed", "Knowledge loaded ({0:N0} characters) but failed to persist: {1}")
        add("Discuss_Msg_KnowledgeLoaded", "Knowledge loaded: {0} file(s), {1:N0} characters total.")
        add("Discuss_Msg_LoadKnowledgeError", "Error loading knowledge: {0}")
        add("Discuss_Msg_FileLoadError", "Error loading {0}: {1}")
        add("Discuss_Msg_NoConversationToExport", "No conversation to export.")
        add("Discuss_Msg_WordNotAvailable", "Word application is not available.")
        ' Export lines in Markdown: # starts a heading, ** marks bold and * italic. {0:g} prints
        ' the export time as a short date and time.
        add("Discuss_Export_Title", "# Discussion with {0}")
        add("Discuss_Export_Exported", "*Exported: {0:g}")
        ' Meta parts start with " | " so they can be appended one after another to the persona
        ' line.
        add("Discuss_Meta_Mission", " | Mission: {0}")
        add("Discuss_Meta_Knowledge", " | Knowledge: {0}")
        add("Discuss_Export_You", "**You:**")
        add("Discuss_Export_Autoresponder", "**Autoresponder:**")
        add("Discuss_Msg_ChatExported", "Chat exported to new document ({0} messages).")
        add("Discuss_Msg_ExportError", "Error exporting to document: {0}")
        ' The asterisks around the parentheses mark the error text as italic in Markdown.
        add("Discuss_Msg_WelcomeFailed", "*(Welcome failed: {0})*")
        ' The session line is built from parts: the persona, then " | Mission: None" and " |
        ' Knowledge: None loaded", for example "Persona: Reviewer | Mission: None | Knowledge:
        ' None loaded".
        add("Discuss_Session_Persona", "Persona: {0}")
        add("Discuss_Session_MissionNone", " | Mission: None")
        add("Discuss_Session_KnowledgeNone", " | Knowledge: None loaded")
        add("Discuss_Msg_ChatError", "*(Error: {0})*")
        add("Discuss_Thinking", "Thinking...")
        add("Discuss_Msg_AutorespondBlockedBySortOut", "Cannot start Autorespond while Sort It Out is in progress.")
        add("Discuss_Msg_AutorespondBlockedByResponse", "Cannot start autorespond while a response is in progress.")
        add("Discuss_Msg_NoPersonasConfiguredShort", "No personas configured. Please configure personas first.")
        add("Discuss_Param_ResponderPersona", "Responder Persona")
        add("Discuss_Param_ResponderMission", "Responder Mission")
        add("Discuss_Param_MaxRounds", "Maximum Rounds")
        add("Discuss_Param_BreakOff", "Break-off Instruction")
        add("Discuss_Btn_EditMissions", "Edit Missions...")
        add("Discuss_EditMissionsTitle", "{0} - Edit Missions:")
        add("Discuss_ConfigAutorespondPrompt", "Configure the AI responder that will continue the conversation:")
        add("Discuss_ConfigAutorespondTitle", "{0} - Configure Autorespond")
        add("Discuss_Progress_AutorespondTitle", "{0} Autorespond")
        add("Discuss_Progress_Responding", "{0} responding...")
        ' The start message can be followed by the rounds fragment, which starts with a space:
        ' Autorespond started: Reviewer for up to 5 round(s).
        add("Discuss_Msg_AutorespondStarted", "Autorespond started: {0}")
        add("Discuss_Msg_AutorespondUpToRounds", " for up to {0} round(s).")
        add("Discuss_Progress_Round", "Round {0} of {1}...")
        ' The three end messages split by cause: cancelled, stopped by the responder, or maximum
        ' rounds reached; each takes a round count.
        add("Discuss_Msg_AutorespondCancelled", "Autorespond cancelled after {0} round(s).")
        add("Discuss_Msg_AutorespondStopped", "Autorespond completed after {0} round(s) - responder indicated conversation should stop.")
        add("Discuss_Msg_AutorespondMaxReached", "Autorespond completed - maximum of {0} round(s) reached.")
        add("Discuss_Msg_AutorespondError", "Autorespond error: {0}")
        add("Discuss_Msg_SortOutBlockedByAuto", "Cannot start Sort It Out while Autorespond is in progress.")
        add("Discuss_Msg_SortOutAlreadyRunning", "Sort It Out is already in progress.")
        add("Discuss_Msg_SortOutBlockedByResponse", "Cannot start Sort It Out while a response is in progress.")
        ' vbCrLf pairs leave an empty line before the example; the doubled quotes put the example
        ' in quotation marks, and the final vbCrLf ends the prompt with a line break.
        add("Discuss_SortOut_InstructionPrompt", "Enter your instruction for the discussion. The two bots will sort out this issue based on the conversation so far and the loaded knowledge." & vbCrLf & vbCrLf & "Example: ""In the discussion so far, I received the advice to cancel the contract. Now, please discuss whether this really makes sense.""" & vbCrLf)
        add("Discuss_SortOut_InstructionTitle", "{0} - Sort It Out Discussion")
        ' Asks whether to reuse earlier mission statements; Yes reuses them and No generates new
        ' ones.
        add("Discuss_SortOut_AskReuse", "Previously generated mission statements are available. Do you want to reuse them?" & vbCrLf & vbCrLf & "Click 'Yes' to reuse the previous missions, or 'No' to generate new ones.")
        add("Discuss_Btn_YesReuse", "Yes, reuse")
        add("Discuss_Btn_NoGenerateNew", "No, generate new")
        add("Discuss_Msg_ReusingMissions", "Reusing previously generated mission statements.")
        add("Discuss_SortOut_AskAbort", "Do you really want to abort, or do you want to select the missions manually?")
        add("Discuss_Btn_NoSelectManually", "No, select manually")
        ' Two slots, Advocate and Challenger missions, each under a bold Markdown heading set
        ' apart by empty lines.
        add("Discuss_SortOut_ConfirmMissions", "Generated mission statements:" & vbCrLf & vbCrLf & "**Advocate (Main Bot):**" & vbCrLf & "{0}" & vbCrLf & vbCrLf & "**Challenger (Responder Bot):**" & vbCrLf & "{1}" & vbCrLf & vbCrLf & "Proceed with these missions?")
        add("Discuss_Msg_MissionsGenerated", "Mission statements generated for Advocate and Challenger.")
        add("Discuss_Msg_MissionGenFailed", "Could not automatically generate mission statements. Please select missions manually.")
        add("Discuss_SortOut_SelectMainMission", "Select mission for the Main Bot (Advocate):")
        add("Discuss_SortOut_SelectResponderMission", "Select mission for the Responder Bot (Challenger):")
        add("Discuss_SortOut_RoundsPrompt", "How many rounds (back-and-forth exchanges) should the discussion have at most?")
        add("Discuss_SortOut_RoundsTitle", "{0} - Sort It Out Rounds")
        add("Discuss_Msg_MissionGenError", "Error generating missions: {0}")
        add("Discuss_Progress_SortOutTitle", "{0} Sort It Out")
        add("Discuss_Progress_DiscussionInProgress", "Discussion in progress...")
        add("Discuss_Progress_StartingDiscussion", "Starting discussion...")
        ' Three slots: the two participants and the round limit.
        add("Discuss_Msg_SortOutStarted", "Sort It Out discussion started between {0} and {1} for up to {2} round(s).")
        add("Discuss_Msg_SortOutCancelled", "Sort It Out discussion cancelled after {0} round(s).")
        add("Discuss_Msg_SortOutCompletedEnd", "Sort It Out discussion completed after {0} round(s) - participants came to an end.")
        add("Discuss_Msg_SortOutMaxReached", "Sort It Out discussion completed - maximum of {0} round(s) reached.")
        add("Discuss_Msg_SortOutError", "Sort It Out error: {0}")
        ' {0} is the number of rounds completed.
        add("Discuss_Ask_Summary", "The discussion completed {0} rounds. Would you like to generate a summary of the key points?")
        add("Discuss_Btn_YesSummarize", "Yes, summarize")
        add("Discuss_Msg_NoSummary", "Could not generate summary.")
        add("Discuss_Msg_SummaryError", "Error generating summary: {0}")
        add("Discuss_SummaryTitle", "{0} Discussion Summary")

        ' MARK: NER anonymization
        add("Cmd_NerEntityMapping", "Entity-Mapping:")
        add("Cmd_NerResultIntro", "The NER anonymization returned the following text:")
        ' Says plainly that this method is fast but not very precise, and asks the user to check
        ' the result.
        add("Cmd_NerResultCaution", "Beware that this anonymization method is fast, but not of very high precision. Check the result.")

        ' MARK: Common buttons, progress and errors
        add("Common_Btn_Abort", "Abort")
        add("Common_Btn_NoAbort", "No, abort")
        add("Common_Btn_NoCancel", "No, cancel")
        add("Common_Btn_NoSkip", "No, skip")
        ' Answer captions with a Yes/No word and what it does, like "No, top directory only" for
        ' the subdirectory question.
        add("Common_Btn_NoTopDirOnly", "No, top directory only")
        add("Common_Btn_YesContinue", "Yes, continue")
        add("Common_Btn_YesSubdirs", "Yes, include subdirectories")
        add("Common_Progress_Starting", "Starting...")
        add("Common_Progress_Initializing", "Initializing...")
        add("Common_Progress_AnalyzingText", "Analyzing text...")
        add("Common_ErrorWithMessage", "Error: {0}")
        add("Common_UnexpectedError", "Unexpected error: {0}")
        add("Common_ShowPaneError", "Error in ShowPaneAsync: {0}")
        ' "Nothing" is the Visual Basic word for a null reference, written literally in the
        ' message.
        add("Common_InterpolateTemplateNothing", "Error InterpolateAtRuntime: Template is Nothing.")
        add("Common_CannotCreateDirectory", "Cannot create directory: {0}")
        add("Common_FileNotFoundNamed", "The file '{0}' was not found.")
        add("Common_FileReadError", "An error occurred reading the file '{0}': {1}")
        add("Common_PathDoesNotExist", "The selected path does not exist.")
        add("Word_Common_NoActiveDocument", "No active document found.")
        add("Word_Files_DialogLabel", "Document files (.txt, .docx, .pdf) or Powerpoint (.pptx).")
        add("Common_FileTypeNotSupported", "File type not supported.")
        add("Common_FileNotFound", "File not found.")
        add("Common_FileNotFoundOrPathEmpty", "File not found or path is empty.")
        add("Common_ReadFileFailed", "Could not read the file: {0}")
        add("Common_ReadRtfFailed", "Could not read the RTF file: {0}")
        add("Common_ReadWordFailed", "Could not read the Word document: {0}")
        add("Common_ReadPdfFailed", "Could not read the PDF: {0}")
        ' Title pattern "{0} - Error" and "{0} - Timeout", where {0} comes first.
        add("Common_TitleError", "{0} - Error")
        add("Common_TitleTimeout", "{0} - Timeout")
        add("Common_Btn_YesAbort", "Yes, abort")

        ' MARK: SAML (WebView2 SSO login)
        add("Saml_WindowTitle", "Sign In with SSO — {0}")
        ' Same pattern as WebPane_InitFailed: {0} is the error and {1} is used twice so a line
        ' break leaves an empty line before the hint.
        add("Saml_InitFailed", "Could not initialize the SSO login window: {0}{1}{1}Please ensure the WebView2 Runtime is installed.")
        add("Saml_TimedOut", "The SSO login timed out. Please try again.")

        ' MARK: Updater strings
        add("Update_Caption", "{0} Updater")
        ' Two update questions: with the current version known as {0} and the new one as {1}, or
        ' the new one only as {0}.
        add("Update_AvailableWithCurrent", "An update is available (current: {0}, new: {1}). Install now?")
        add("Update_Available", "An update is available (new: {0}). Install now?")
        ' {0} is the folder where a newer installer is looked for, in quotes.
        add("Update_LocalInstaller", "This will start the local installer. If a newer version exists under '{0}', it will be installed. Proceed?")
        add("Update_SplashUpdating", "Updating …")
        add("Update_SplashOpeningInstaller", "Opening installer …")

        ' MARK: Writing style management
        add("WritingStyle_ManagerTitle", "My writing style")
        ' {0} is the app name in "the {0} app"; WritingStyle_DefineSaved and the intro texts use
        ' the same phrase.
        add("WritingStyle_ManagerIntro", "Your writing styles are stored centrally in your Syravio account and are used by Word, Outlook, the {0} app and chat.")
        add("WritingStyle_ListHeader", "Your writing styles")
        add("WritingStyle_Lbl_Name", "Name")
        add("WritingStyle_Lbl_Description", "Description (optional)")
        add("WritingStyle_Lbl_Text", "Style instruction")
        add("WritingStyle_Btn_New", "New")
        add("WritingStyle_Btn_Save", "Save")
        add("WritingStyle_Btn_Delete", "Delete")
        add("WritingStyle_Btn_SetDefault", "Set as default")
        add("WritingStyle_Btn_CopyPreset", "Make my own copy")
        add("WritingStyle_Btn_Close", "Close")
        add("WritingStyle_Btn_Refresh", "Refresh")
        add("WritingStyle_Btn_Manage", "Manage my writing styles")
        add("WritingStyle_Btn_SaveStyle", "Save writing style")
        ' Suffixes start with a space and are appended to a style name, for example "Formal
        ' (default)".
        add("WritingStyle_DefaultSuffix", " (default)")
        add("WritingStyle_PresetSuffix", " (preset)")
        add("WritingStyle_NewStyleName", "New writing style")
        ' {0} is the maximum number of writing styles.
        add("WritingStyle_LimitReached", "You already have the maximum of {0} writing styles. Delete one before creating another.")
        add("WritingStyle_NameRequired", "Please give the writing style a name.")
        add("WritingStyle_TextRequired", "Please enter the style instruction.")
        ' Two counter forms: plain, for example "420 of 1000 characters", and a form for text over
        ' the recommended length that says it will still be saved.
        add("WritingStyle_CharCount", "{0} of {1} characters")
        add("WritingStyle_CharCountOver", "{0} of {1} characters - longer than recommended, but it will be saved")
        ' {0} is the style name, with no quotes added.
        add("WritingStyle_ConfirmDelete", "Delete the writing style {0}?")
        ' {0} names the action to use, which fits a caption such as WritingStyle_Btn_CopyPreset.
        add("WritingStyle_PresetReadOnly", "This is the built-in starter style. It cannot be edited - use {0} to create your own editable copy.")
        add("WritingStyle_CacheOnly", "Your writing styles could not be loaded from the server. Showing the last known list; changes are not possible right now.")
        add("WritingStyle_LoadFailed", "Your writing styles could not be loaded. Please check your connection and that you are signed in.")
        add("WritingStyle_NoneYet", "You have not defined a writing style yet. Use {0} to create one.")
        add("WritingStyle_PickerTitle", "{0} - My writing style")
        add("WritingStyle_None", "None")
        add("WritingStyle_SaveFailed", "The writing style could not be saved: {0}")
        add("WritingStyle_DeleteFailed", "The writing style could not be deleted: {0}")
        add("WritingStyle_DefineSaveQuestion", "Save this as the writing style {0}?")
        ' Two slots: the style name and the app name.
        add("WritingStyle_DefineSaved", "Your writing style {0} has been saved to your account and is now available in Word, Outlook, the {1} app and chat.")
        ' Uses an en dash, a non-ASCII character kept in the literal.
        add("WritingStyle_NoMarkersEditPrompt", "The AI did not mark the style instruction separately. Below is the end of the analysis – trim it to the instruction your writing style should carry, then save it.")
        ' The two save answers: save and make it the default, or just save.
        add("WritingStyle_MakeDefaultYes", "Save and make it my default")
        add("WritingStyle_MakeDefaultNo", "Just save it")
        add("WritingStyle_NamePrompt", "Name for this writing style:")
        ' {0} comes first, followed by "Auth".
        add("Common_Auth_DialogTitle", "{0} Auth")
        add("Outlook_Processing_InsertFormattedTitle", "Insert Formatted Text")

    End Sub

End Class
