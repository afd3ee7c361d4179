''' <summary>
''' RichTextBox that colours reserved words and comments as the text changes and raises ExecuteQuery
''' when F5 is pressed.
''' </summary>
Public Class usrSyntaxEditor
    Inherits System.Windows.Forms.RichTextBox


#Region "Component Developer generated code"
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Developer
    'It can be modified using the Component Developer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

#Region "Public Events "

    Public Event SyntaxTextChanged()
    Public Event ExecuteQuery()

#End Region

#Region "Data Members"

    ''' <summary>
    ''' Set by a Ctrl key press and cleared by any other key, so Ctrl+A selects all only right after
    ''' Ctrl went down.
    ''' </summary>
    Private m_bolCtrl As Boolean = False
    ''' <summary>
    ''' False only while ProcessAllLines runs. WndProc drops paint messages while it is False.
    ''' </summary>
    Private m_bolPaint As Boolean = True
    Private Delegate Sub ProcessLineDelegate(ByVal intLineIndex As Integer, ByVal strLineText As String)
    Private m_objProcessAllLinesLock As New Object
#End Region

#Region "Public Properties"

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text()
        End Get
        Set(ByVal Value As String)
            MyBase.Text() = Value
            ' Text set from code goes through a full recolouring pass.
            ProcessAllLines()
        End Set
    End Property

#End Region

#Region "Overridden Events"

    'Do syntax processing 
    'Note: Use of this override is required instead of Me.TextChanged because Me.TextChanged will also process WM_PAINT events 
    'and create an exception as soon as editor is painting. To avoid this, paint room/redraw is disabled in this procedure 
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        Try

            ' The undo action name decides the scope. Typing and delete recolour only the current
            ' line, "unknown" recolours nothing, and paste and everything else recolour all lines.
            Select Case UndoActionName.ToLower
                Case "typing", "delete"
                    ProcessCurrentLine() 'Fix faster since most editing changes will fall under this category
                Case "paste"
                    ProcessAllLines()
                Case "unknown" 'Do nothing since unknown has to do with disable room/repaint 
                Case Else
                    ProcessAllLines()
            End Select
             
        Catch myException As System.Exception
            
        Finally
            ' Raised in Finally, so listeners hear about every text change whichever branch ran.
            RaiseEvent SyntaxTextChanged()
        End Try

    End Sub


    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        Try

            Select Case e.KeyCode

                ' Exit Sub still runs the Finally block, so the base OnKeyDown sees every key, F5
                ' and Ctrl included.
                Case Keys.F5 'Pass execution check to application if executed by the F5 key
                    m_bolCtrl = False
                    RaiseEvent ExecuteQuery()
                    Exit Sub

                Case Keys.ControlKey
                    m_bolCtrl = True
                    Exit Sub

                Case Keys.A
                    ' Both the earlier Ctrl press and the Control modifier on this event are
                    ' required.
                    If m_bolCtrl = True And e.Control Then
                        MyBase.SelectAll()
                        m_bolCtrl = False
                    End If

                Case Else
                    m_bolCtrl = False
            End Select
             
        Catch myException As System.Exception
            
        Finally
            MyBase.OnKeyDown(e)
        End Try
    End Sub

#End Region

#Region "Edit Performance Methods"

    'Easily change color and word detection to current line
    Private Sub ProcessCurrentLine()
        Try
            ' Window updates stay frozen while the selection is moved around for colouring. They
            ' are unfrozen in Finally even if processing throws.
            LockWindowUpdate(Me.Handle) 'Freeze window
            Dim intSelectionStart As Integer = Me.SelectionStart 'Orginal position for return after processing is complete
             
            Me.SelectionStart() = Me.GetFirstCharIndexOfCurrentLine() 'Move cursor increments to begining of current line
            ' The selection is widened to the whole line, the first line too (left unreset, colours
            ' set there on empty selections after a replaced selection left a run past the line's
            ' end under Mono, and the next paint threw).
            MyBase.SelectionLength() = Me.Lines(Me.GetLineFromCharIndex(Me.GetFirstCharIndexOfCurrentLine())).Length ' Define process area so changes will be performance only against text in selection
            Me.SelectionColor() = Color.Black 'Reset color to black for processing

            ' Text that is empty or only whitespace gets no word colouring.
            If Not Trim(MyBase.Text()) = "" Then
                ' Called from another thread, the line is processed through Invoke on the
                ' control's own thread.
                If Me.InvokeRequired Then
                    Dim args() As Object = {Me.GetLineFromCharIndex(Me.SelectionStart()), Me.Lines(Me.GetLineFromCharIndex(Me.SelectionStart()))}
                    Dim oDelegate As New ProcessLineDelegate(AddressOf ProcessLine)
                    MyBase.Invoke(oDelegate, args) 'Invoke Delegate
                Else 'Handle Change Directly; In most sub controls, this will happen on explicit invoke... 
                    ProcessLine(Me.GetLineFromCharIndex(Me.SelectionStart()), Me.Lines(Me.GetLineFromCharIndex(Me.SelectionStart()))) 'Process current line of text based on index and text
                End If

            End If

            ' The caret goes back to where the user had it, with nothing selected.
            Me.SelectionStart = intSelectionStart 'Delselect text & set position to original cursor state before changes
            MyBase.SelectionLength() = 0 'Deselect all text 
            Me.SelectionColor() = Color.Black 'Restore process color to default of black for typing

        Catch myException As System.Exception
            
        Finally
            LockWindowUpdate(IntPtr.Zero) 'UnFreeze window
        End Try
    End Sub

    'Easily change to color and word detection for every line (including collapse)
    Private Sub ProcessAllLines()
        ' The lock together with m_bolPaint stops a nested call, for example from OnTextChanged
        ' firing during colouring, from starting a second pass. SyncLock lets the same thread in
        ' again, so the flag is what blocks the nested call.
        SyncLock m_objProcessAllLinesLock
            If m_bolPaint = True Then
                Try
                    m_bolPaint = False
                    LockWindowUpdate(Me.Handle) 'Freeze window
                    Dim intSelectionStart As Integer = Me.SelectionStart 'Orginal position for return after processing is complete

                    Me.SelectionStart() = 0 'Move cursor increments to begining of text
                    MyBase.SelectionLength() = Me.Text.Length ' Define process area so changes will be performance only against text in selection

                    ' The whole text is reset to Courier New 9 pt black before each line is
                    ' recoloured.
                    Me.SelectionFont() = New Font("Courier New", 9, FontStyle.Regular, GraphicsUnit.Point, CType(177, Byte)) 'Reset font
                    Me.SelectionColor = Color.Black 'Reset color to black for processing

                    Dim intLineIndex As Integer = 0
                    Dim strLineText As String
                    ' The index advances on blank lines too, so it always matches the position in
                    ' Lines.
                    For Each strLineText In Me.Lines
                        If Not Trim(strLineText) = "" Then
                            If Me.InvokeRequired Then
                                Dim args() As Object = {intLineIndex, strLineText}
                                Dim oDelegate As New ProcessLineDelegate(AddressOf ProcessLine)
                                MyBase.Invoke(oDelegate, args) 'Invoke Delegate
                            Else 'Handle Change Directly; In most sub controls, this will happen on explicit invoke... 
                                ProcessLine(intLineIndex, strLineText)
                            End If
                        End If
                        intLineIndex = intLineIndex + 1
                    Next

                    Me.SelectionStart = intSelectionStart 'Delselect text & set position to original cursor state before changes
                    MyBase.SelectionLength = 0 'Deselect all text 
                    Me.SelectionColor = Color.Black 'Restore process color to default of black for typing

                Catch myException As Exception
                    
                Finally
                    ' Painting is re-enabled and the window unfrozen even when processing throws.
                    m_bolPaint = True
                    LockWindowUpdate(IntPtr.Zero) 'UnFreeze window
                End Try
            End If
        End SyncLock

    End Sub

    'Change word detection and text coloring in a specified line 
    Private Sub ProcessLine(ByVal intLineIndex As Integer, ByVal strLineText As String)
        Try        'Process And Set Font Color

            Dim intCharPos As Integer = 0 'Current location of iteration cycle
            Dim chrChars() As Char = Me.Lines(intLineIndex).ToCharArray 'Convert String to Char Array
            Dim intWordStart As Integer = 0 'Starting index of last monitored word
            Dim intWordLength As Integer = 0  'Length of word
            Dim bolCommentSingle As Boolean = False 'Allows Processing of code segments that contains full line comments 

            If intLineIndex > 1 Then
                Me.SelectionStart() = Me.GetFirstCharIndexFromLine(intLineIndex) - 2 'Is current line a comment line?
                MyBase.SelectionLength() = 1 'is controlled by requriing first char to be '
                If Me.SelectionColor = Color.Red Then
                    If Me.SelectedText = "'" Then
                        bolCommentSingle = False
                    Else
                        bolCommentSingle = True
                    End If
                Else
                    bolCommentSingle = False
                End If

            Else 'Ensure comment is not possible on first line
                bolCommentSingle = False
            End If

            Dim chrChar As Char
            For Each chrChar In chrChars

                'Detect multi-comment mark (Comment Increment)
                If CType(chrChar, String) = "-" Then
                    If intCharPos > 0 Then
                        If CType(chrChars(intCharPos - 1), String) = "-" Then '-- multi-comment marker found
                            SetWordColor(intLineIndex, intCharPos - 1, strLineText.Length - intCharPos + 1, Color.LightSlateGray) 'Code for general comment changes will operate on the line as single unit
                            ' Nothing after a "--" marker on this line is checked for reserved
                            ' words.
                            Exit Sub
                        End If
                    End If
                End If

                'Detect single comment marker and flip single comment indicator (' mark)
                If CType(chrChar, String) = "'" Then
                    If bolCommentSingle = True Then
                        bolCommentSingle = False
                        intWordStart = intCharPos
                        intWordLength = 1
                        SetWordColor(intLineIndex, intWordStart, intWordLength, Color.Red) 'Code for general comment changes will operate on the line as single unit

                    Else
                        bolCommentSingle = True
                    End If
                End If

                If bolCommentSingle = True Then 'Character to be processed is a singular comment line or portion of a comment line
                    intWordStart = intCharPos
                    intWordLength = 1
                    SetWordColor(intLineIndex, intWordStart, intWordLength, Color.Red)

                ElseIf (Char.IsWhiteSpace(chrChar) Or Char.IsPunctuation(chrChar)) And Not CType(chrChar, String) = "_" And Not CType(chrChar, String) = "@" Then 'Common cases where a word is no longer probable 
                    'Character is space or markup that breaks the word (NOTE: "_" (Underscore and @) is permitted to allow SQL _Object_ and @Variable detection)
                    If intWordLength > 0 Then
                        ' The lookup key is the word in upper case, so it matches only keys stored
                        ' in upper case.
                        If ReservedSqlWords.ContainsKey(strLineText.Substring(intWordStart, intWordLength).ToString.ToUpper) = True Then
                            SetWordColor(intLineIndex, intWordStart, intWordLength, ReservedSqlWords.Item(strLineText.Substring(intWordStart, intWordLength).ToString.ToUpper).Color)
                        End If
                    End If
                    intWordLength = 0

                Else 'Everything else should be treated as a word
                    If intWordLength = 0 Then 'Then find start of word
                        intWordStart = intCharPos
                    End If
                    intWordLength = intWordLength + 1
                End If

                intCharPos += 1 'Next cycle
                ' A word that runs to the end of the line has no delimiter after it, so it is
                ' coloured here.
                If intCharPos = chrChars.Length Then 'Last char of line
                    If intWordLength > 0 Then
                        If bolCommentSingle = True Then 'Use comment color for entire word
                            SetWordColor(intLineIndex, intWordStart, intWordLength, Color.Red)
                        Else
                            'Check if word should be a modified color
                            If ReservedSqlWords.ContainsKey(strLineText.Substring(intWordStart, intWordLength).ToString.ToUpper) = True Then
                                SetWordColor(intLineIndex, intWordStart, intWordLength, ReservedSqlWords.Item(strLineText.Substring(intWordStart, intWordLength).ToString.ToUpper).Color)
                            End If
                        End If
                    End If
                End If
            Next


        Catch myException As System.Exception
            
        End Try
    End Sub

    'Set Word Color To Pass Value 
    Private Sub SetWordColor(ByVal intLineIndex As Integer, ByVal intStartIndex As Integer, ByVal intWordLength As Integer, ByVal clrWordColor As Color)
        Try
            Dim m_intFirstLineCharAt As Integer = Me.GetFirstCharIndexFromLine(intLineIndex)

            ' The line-relative position is turned into an absolute character index, e.g. line
            ' start 40 + offset 3 = 43.
            Me.SelectionStart() = intStartIndex + m_intFirstLineCharAt 'Locate start of word
            MyBase.SelectionLength() = intWordLength 'Define end of word
            Me.SelectionColor() = clrWordColor 'Change word color

        Catch myException As System.Exception
            
        End Try
    End Sub

    'Override default wndporc for window (Fix flickering issue while still being able to paint to screen)
    'Flickering is a result of disbaled room for painting in the designed event to improve performance
    'After processing is complete, all changes still must be displayed to screen easily thus typing allowed but room for painting
    'has been walled off via collapse of WM_Command of paint messages and onText changed
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' While the control is hidden, every message passes through whatever the flag says.
        If m_bolPaint = True Or Me.Visible = False Then 'Ensure designer can access on form load (before OnTextChanged is called) & if visible does not mean we are controling the paint update events
            MyBase.WndProc(m)
        Else
            'Block messages for paint (Margin will flicker but this was better then refactoring the main code to handle new algorythm)
            Select Case (m.Msg)
                Case &HF 'WM_PAINT
                    ' The paint message is answered without reaching the base control, so nothing
                    ' is drawn during a full recolouring pass.
                    m.Result = System.IntPtr.Zero
                Case Else
                    MyBase.WndProc(m)
            End Select
        End If

    End Sub
#End Region
 
End Class
