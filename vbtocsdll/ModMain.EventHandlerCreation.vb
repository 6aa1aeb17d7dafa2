' Builds the C# expression that constructs a delegate for a named event, so translated code can
' wrap a handler method in the delegate type that event expects. One function holds all the logic.
' It upper-cases the event name and picks a delegate type from a fixed table of Windows Forms,
' printing, component model, EnvDTE and a few other event names. It then splices the handler text
' into "new <Type>(<handler>)". Unknown names, and any exception raised while matching, both yield
' the general System.EventHandler form, so a string comes back unless HandleException itself
' throws.
Option Strict Off
Option Explicit On

Partial Public Module ModMain
    ''' <summary>
    ''' eventName is matched without regard to case, while eventHandler is inserted verbatim, so it
    ''' must already be valid C# naming a method or delegate. For example, ("KeyPress",
    ''' "txtName_KeyPress") gives "new KeyPressEventHandler(txtName_KeyPress)". Only the event name
    ''' decides the type, so same-named events on different kinds of objects always get the same
    ''' delegate type.
    ''' </summary>
    Public Function EventHandlerClassCreation(ByVal eventName As String, ByVal eventHandler As String) As String
        Try
            Dim tempEvent As String
            ' Upper-casing lets "click", "Click" and "CLICK" reach the same Case, so every Case
            ' label is written in capitals and any new label must be too. A Nothing eventName
            ' throws here and lands in the Catch below.
            tempEvent = eventName.ToUpper()

            ' Each Case returns at once, so the order of labels has no effect on the result; only
            ' the first of two identical labels could ever be reached.
            Select Case tempEvent

                Case "AFTERCHECK"
                    ' A Nothing eventHandler concatenates as an empty string, giving "new
                    ' TreeViewEventHandler()" rather than an error; the same holds in every
                    ' branch.
                    Return "new TreeViewEventHandler(" & eventHandler & ")"

                Case "AFTERCLOSING"
                    ' The EnvDTE types are written fully qualified while most Windows Forms types
                    ' are not, so the emitted C# compiles only if its file imports the namespaces
                    ' of the unqualified types.
                    Return "new EnvDTE._dispSolutionEvents_AfterClosingEventHandler(" & eventHandler & ")"

                Case "AFTERCOLLAPSE"
                    Return "new TreeViewEventHandler(" & eventHandler & ")"

                Case "AFTEREXPAND"
                    Return "new TreeViewEventHandler(" & eventHandler & ")"

                Case "AFTERLABELEDIT"
                    Return "new LabelEditEventHandler(" & eventHandler & ")"

                Case "AFTERSELECT"
                    Return "new TreeViewEventHandler(" & eventHandler & ")"

                Case "BEFORECHECK"
                    Return "new TreeViewCancelEventHandler(" & eventHandler & ")"

                Case "BEFORECOLLAPSE"
                    Return "new TreeViewCancelEventHandler(" & eventHandler & ")"

                Case "BEFOREEXPAND"
                    Return "new TreeViewCancelEventHandler(" & eventHandler & ")"
                Case "BEFORELABELEDIT"
                    Return "new LabelEditEventHandler(" & eventHandler & ")"

                Case "BEFORESELECT"
                    Return "new TreeViewCancelEventHandler(" & eventHandler & ")"

                Case "BEGINPRINT"
                    Return "new PrintEventHandler(" & eventHandler & ")"

                Case "CHANGEUICUES"
                    Return "new UICuesEventHandler(" & eventHandler & ")"

                Case "CLICK"
                    Return "new System.EventHandler(" & eventHandler & ")"

                Case "CLOSING"
                    Return "new System.ComponentModel.CancelEventHandler(" & eventHandler & ")"

                Case "COLLECTIONCHANGED"
                    Return "new System.ComponentModel.CollectionChangeEventHandler(" & eventHandler & ")"

                Case "CONTENTSRESIZED"
                    Return "new ContentsResizedEventHandler(" & eventHandler & ")"

                Case "CONTROLADDED"
                    Return "new ControlEventHandler(" & eventHandler & ")"

                Case "CONTROLREMOVED"
                    Return "new ControlEventHandler(" & eventHandler & ")"

                Case "DATECHANGED"
                    Return "new DateRangeEventHandler(" & eventHandler & ")"

                Case "DATESELECTED"
                    Return "new DateRangeEventHandler(" & eventHandler & ")"

                Case "DRAGDROP"
                    Return "new DragEventHandler(" & eventHandler & ")"

                Case "DRAGENTER"
                    Return "new DragEventHandler(" & eventHandler & ")"

                Case "DRAGOVER"
                    Return "new DragEventHandler(" & eventHandler & ")"

                Case "DRAWITEM"
                    Return "new DrawItemEventHandler(" & eventHandler & ")"

                Case "DRILLDOWNSUBREPORT"
                    Return "new DrillSubreportEventHandler(" & eventHandler & ")"

                Case "ENDPRINT"
                    Return "new PrintEventHandler(" & eventHandler & ")"

                Case "FILEOK"
                    ' FILEOK yields the unqualified CancelEventHandler, whereas CLOSING and
                    ' VALIDATING qualify it with System.ComponentModel, so this result relies on
                    ' that namespace being imported in the output.
                    Return "new CancelEventHandler(" & eventHandler & ")"

                Case "FORMAT"
                    ' FORMAT and PARSE both map to ConvertEventHandler; because only the name is
                    ' checked, an event called Format on any object gets this type.
                    Return "new ConvertEventHandler(" & eventHandler & ")"

                Case "GIVEFEEDBACK"
                    Return "new GiveFeedbackEventHandler(" & eventHandler & ")"

                Case "HANDLEEXCEPTION"
                    Return "new ExceptionEventHandler(" & eventHandler & ")"

                Case "HELPREQUESTED"
                    Return "new HelpEventHandler(" & eventHandler & ")"

                Case "HYPERLINK"
                    ' HYPERLINK and TOOLCLICK are emitted with the short prefixes Viewer and
                    ' Toolbar, which must resolve through imports or aliases in the generated C#.
                    Return "new Viewer.HyperLinkEventHandler(" & eventHandler & ")"

                Case "INPUTLANGUAGECHANGING"
                    Return "new InputLanguageChangingEventHandler(" & eventHandler & ")"

                Case "INVALIDATED"
                    Return "new InvalidateEventHandler(" & eventHandler & ")"

                Case "INPUTLANGUAGECHANGED"
                    Return "new InputLanguageChangedEventHandler(" & eventHandler & ")"

                Case "ITEMCHECK"
                    Return "new ItemCheckEventHandler(" & eventHandler & ")"

                Case "ITEMDRAG"
                    Return "new ItemDragEventHandler(" & eventHandler & ")"

                Case "KEYDOWN"
                    Return "new KeyEventHandler(" & eventHandler & ")"

                Case "KEYPRESS"
                    Return "new KeyPressEventHandler(" & eventHandler & ")"

                Case "KEYUP"
                    Return "new KeyEventHandler(" & eventHandler & ")"

                Case "LAYOUT"
                    Return "new LayoutEventHandler(" & eventHandler & ")"

                Case "LINKCLICKED"
                    Return "new LinkLabelLinkClickedEventHandler(" & eventHandler & ")"

                Case "MEASUREITEM"
                    Return "new MeasureItemEventHandler(" & eventHandler & ")"

                Case "MOUSEDOWN"
                    Return "new MouseEventHandler(" & eventHandler & ")"

                Case "MOUSEUP"
                    Return "new MouseEventHandler(" & eventHandler & ")"

                Case "MOUSEMOVE"
                    Return "new MouseEventHandler(" & eventHandler & ")"

                Case "MOUSEWHEEL"
                    Return "new MouseEventHandler(" & eventHandler & ")"

                Case "NAVIGATE"
                    Return "new NavigateEventHandler(" & eventHandler & ")"

                Case "ONBUILDBEGIN"
                    Return "new EnvDTE._dispBuildEvents_OnBuildBeginEventHandler(" & eventHandler & ")"

                Case "ONBUILDDONE"
                    Return "new EnvDTE._dispBuildEvents_OnBuildDoneEventHandler(" & eventHandler & ")"

                Case "ONBUILDPROJCONFIGBEGIN"
                    Return "new EnvDTE._dispBuildEvents_OnBuildProjConfigBeginEventHandler(" & eventHandler & ")"

                Case "ONBUILDPROJCONFIGDONE"
                    Return "new EnvDTE._dispBuildEvents_OnBuildProjConfigDoneEventHandler(" & eventHandler & ")"

                Case "OPENED"
                    Return "new EnvDTE._dispSolutionEvents_OpenedEventHandler(" & eventHandler & ")"

                Case "PAINT"
                    Return "new PaintEventHandler(" & eventHandler & ")"

                Case "PANELCLICK"
                    Return "new StatusBarPanelClickEventHandler(" & eventHandler & ")"

                Case "PARSE"
                    Return "new ConvertEventHandler(" & eventHandler & ")"

                Case "PRINTPAGE"
                    Return "new PrintPageEventHandler(" & eventHandler & ")"

                Case "PROJECTADDED"
                    Return "new EnvDTE._dispSolutionEvents_ProjectAddedEventHandler(" & eventHandler & ")"

                Case "PROJECTREMOVED"
                    Return "new EnvDTE._dispSolutionEvents_ProjectRemovedEventHandler(" & eventHandler & ")"

                Case "PROJECTRENAMED"
                    Return "new EnvDTE._dispSolutionEvents_ProjectRenamedEventHandler(" & eventHandler & ")"

                Case "QUERYACCESSIBILITYHELP"
                    Return "new QueryAccessibilityHelpEventHandler(" & eventHandler & ")"

                Case "QUERYCONTINUEDRAG"
                    Return "new QueryContinueDragEventHandler(" & eventHandler & ")"

                Case "QUERYPAGESETTINGS"
                    Return "new QueryPageSettingsEventHandler(" & eventHandler & ")"

                Case "RENAMED"
                    Return "new EnvDTE._dispSolutionEvents_RenamedEventHandler(" & eventHandler & ")"

                Case "REPORTREFRESH"
                    Return "new RefreshEventHandler(" & eventHandler & ")"

                Case "SCROLL"
                    Return "new ScrollEventHandler(" & eventHandler & ")"

                Case "SEARCH"
                    Return "new SearchEventHandler(" & eventHandler & ")"

                Case "SPLITTERMOVED"
                    Return "new SplitterEventHandler(" & eventHandler & ")"

                Case "SPLITTERMOVING"
                    Return "new SplitterEventHandler(" & eventHandler & ")"

                Case "TOOLCLICK"
                    Return "new Toolbar.ToolClickEventHandler(" & eventHandler & ")"

                Case "VALIDATING"
                    Return "new System.ComponentModel.CancelEventHandler(" & eventHandler & ")"
                Case "VIEWZOOM"
                    Return "new ZoomEventHandler(" & eventHandler & ")"
                ' Any unlisted name, including an empty string, falls back to System.EventHandler.
                ' For an event whose delegate has a different signature, the emitted C# will not
                ' compile, so supporting a new event means adding a Case.
                Case Else
                    Return "new System.EventHandler(" & eventHandler & ")"
            End Select


        Catch ex As Exception
            ' The error is passed to the shared HandleException routine. If that returns, the
            ' caller gets the same fallback as Case Else, so a failure here looks like an unknown
            ' event name.
            HandleException(ex)
            Return "new System.EventHandler(" & eventHandler & ")"
        End Try
    End Function
End Module
