''' <summary>
''' Defines string constants for Office host names, output modes, format-keeping levels, action
''' identifiers and parameter keys, so callers use one spelling for each value. Each class is
''' NotInheritable with a private constructor, which makes it a container of Const values only. The
''' values are lowercase, with underscores between words. Const values are compiled into every
''' caller, so changing one needs those callers rebuilt.
''' </summary>
Public NotInheritable Class OfficeServices
    Public Const Word As String = "word"
    Public Const Excel As String = "excel"
    Public Const Outlook As String = "outlook"

    ''' <summary>
    ''' Private constructor: the class cannot be created, only its constants read.
    ''' </summary>
    Private Sub New()
    End Sub
End Class

''' <summary>
''' Each value is its member name in lowercase, e.g. Revisions = "revisions".
''' </summary>
Public NotInheritable Class OfficeOutputModes
    Public Const Replace As String = "replace"
    Public Const Revisions As String = "revisions"
    Public Const Comment As String = "comment"
    Public Const Clipboard As String = "clipboard"
    ''' <summary>
    ''' Slides is the only mode here whose value is not a single-word verb or noun matching a Word
    ''' action; it is kept as "slides".
    ''' </summary>
    Public Const Slides As String = "slides"

    Private Sub New()
    End Sub
End Class

''' <summary>
''' None, Inline, Full and Formulas map to their lowercase names; no two share a value.
''' </summary>
Public NotInheritable Class OfficeKeepFormats
    Public Const None As String = "none"
    Public Const Inline As String = "inline"
    Public Const Full As String = "full"
    Public Const Formulas As String = "formulas"

    Private Sub New()
    End Sub
End Class

''' <summary>
''' Values are the member names in snake_case, e.g. SwitchParty gives "switch_party" and CheckII
''' gives "check_ii". Every value in this class is distinct, so a string identifies exactly one
''' action.
''' </summary>
Public NotInheritable Class OfficeActionNames
    Public Const Translate As String = "translate"
    Public Const Correct As String = "correct"
    Public Const Improve As String = "improve"
    Public Const Friendly As String = "friendly"
    Public Const Convincing As String = "convincing"
    ''' <summary>
    ''' The value is "no_fillers", with an underscore and not a hyphen.
    ''' </summary>
    Public Const NoFillers As String = "no_fillers"
    Public Const Shorten As String = "shorten"
    Public Const Summarize As String = "summarize"
    Public Const Anonymize As String = "anonymize"
    Public Const SwitchParty As String = "switch_party"
    Public Const ApplyMyStyle As String = "apply_my_style"
    Public Const DefineMyStyle As String = "define_my_style"
    Public Const InsertClipboard As String = "insert_clipboard"
    Public Const QuickTranslate As String = "quick_translate"
    Public Const QuickTranslateFrom As String = "quick_translate_from"
    Public Const Explain As String = "explain"
    Public Const SuggestTitles As String = "suggest_titles"
    Public Const SuggestHeadings As String = "suggest_headings"
    ''' <summary>
    ''' The value "check_ii" keeps the doubled letter in lowercase.
    ''' </summary>
    Public Const CheckII As String = "check_ii"
    Public Const Filibuster As String = "filibuster"
    Public Const ArgueAgainst As String = "argue_against"
    Public Const ContextSearch As String = "context_search"
    ''' <summary>
    ''' This differs from ContextSearch only by the "_multi" suffix, so string comparisons must
    ''' match the whole value.
    ''' </summary>
    Public Const ContextSearchMulti As String = "context_search_multi"
    Public Const MarkupSummary As String = "markup_summary"
    Public Const CleanForSpeech As String = "clean_for_speech"
    Public Const TranslateDocument As String = "translate_document"
    Public Const CorrectDocument As String = "correct_document"
    Public Const Podcast As String = "podcast"
    Public Const Redact As String = "redact"
    Public Const ApplyDocStyle As String = "apply_doc_style"
    Public Const DocCheckClause As String = "doc_check_clause"
    Public Const DocCheckMulti As String = "doc_check_multi"
    Public Const DocCheckSummary As String = "doc_check_summary"
    Public Const FindClause As String = "find_clause"
    Public Const AddClause As String = "add_clause"
    Public Const FindHiddenPrompts As String = "find_hidden_prompts"
    Public Const MergeComments As String = "merge_comments"
    Public Const RangeOfCells As String = "range_of_cells"
    Public Const Rename As String = "rename"
    Public Const CommentCells As String = "comment_cells"
    Public Const ExtractFacts As String = "extract_facts"
    Public Const ExtractSchema As String = "extract_schema"
    Public Const AnalyzeCsv As String = "analyze_csv"
    Public Const MergeDateRows As String = "merge_date_rows"
    ''' <summary>
    ''' "mail_sumup" is spelled exactly as written here; MailSumupThread adds "_thread".
    ''' </summary>
    Public Const MailSumup As String = "mail_sumup"
    Public Const MailSumupThread As String = "mail_sumup_thread"
    Public Const MailReply As String = "mail_reply"

    Private Sub New()
    End Sub
End Class

''' <summary>
''' Keys use the same snake_case pattern, e.g. FirstDataLine gives "first_data_line". All values in
''' this class are distinct.
''' </summary>
Public NotInheritable Class OfficeParams
    Public Const TargetLanguage As String = "target_language"
    Public Const SourceLanguage As String = "source_language"
    Public Const TargetWords As String = "target_words"
    Public Const SearchTerm As String = "search_term"
    Public Const Instruction As String = "instruction"
    Public Const OutputLanguage As String = "output_language"
    Public Const Separator As String = "separator"
    Public Const TargetParty As String = "target_party"
    Public Const ResponseLanguage As String = "response_language"
    Public Const Context As String = "context"
    Public Const Library As String = "library"
    Public Const InsertText As String = "insert_text"
    Public Const MergeInstruction As String = "merge_instruction"
    Public Const MarkdownComments As String = "markdown_comments"
    Public Const HasExtractedComments As String = "has_extracted_comments"
    ''' <summary>
    ''' "summary" here is a parameter key and is different from the action value "summarize".
    ''' </summary>
    Public Const Summary As String = "summary"
    Public Const ChunkSize As String = "chunk_size"
    Public Const Attempts As String = "attempts"
    Public Const FirstDataLine As String = "first_data_line"
    Public Const Columns As String = "columns"
    Public Const Schema As String = "schema"
    Public Const SummaryLength As String = "summary_length"
    Public Const TargetLength As String = "target_length"
    Public Const OldParty As String = "old_party"
    Public Const NewParty As String = "new_party"
    Public Const SearchContext As String = "search_context"
    Public Const StyleProfile As String = "style_profile"
    ''' <summary>
    ''' "style_profile_id" differs from StyleProfile only by its suffix, so the two keys never
    ''' collide.
    ''' </summary>
    Public Const StyleProfileId As String = "style_profile_id"
    Public Const UserName As String = "user_name"
    Public Const Location As String = "location"
    Public Const CurrentDate As String = "current_date"
    Public Const DateTimeNow As String = "date_time_now"
    Public Const LineNumber As String = "line_number"
    ''' <summary>
    ''' This is the same text as the key the speech client writes literally into its JSON payload,
    ''' but nothing in the code ties the two together.
    ''' </summary>
    Public Const ResponseFormat As String = "response_format"
    Public Const NumberingHint As String = "numbering_hint"
    Public Const FileNameBody As String = "file_name_body"
    Public Const FileDate As String = "file_date"
    Public Const HostName As String = "host_name"
    Public Const GuestName As String = "guest_name"
    Public Const Duration As String = "duration"
    Public Const TargetAudience As String = "target_audience"
    Public Const DialogueContext As String = "dialogue_context"
    Public Const ExtraInstructions As String = "extra_instructions"
    Public Const PodcastLanguage As String = "podcast_language"

    ''' <summary>
    ''' As with the other classes, the private constructor blocks instances.
    ''' </summary>
    Private Sub New()
    End Sub
End Class
