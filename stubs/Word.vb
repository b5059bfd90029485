' Stand-in for Word's object model (namespace Word, and the Global type of
' Microsoft.Office.Interop.Word), which can't be had here. It holds only the members that
' odabaWordHelper calls. A document is plain UTF-8 text in a file; in memory paragraph marks are
' CR, and hidden text is a mark on its characters that the file does not keep.

Namespace Global.Microsoft.Office.Interop.Word
    Public Interface [Global]
        ReadOnly Property Documents As Global.Word.Documents
        ReadOnly Property Selection As Global.Word.Selection
    End Interface
End Namespace

Namespace Global.Word

    Public Enum WdUnits
        wdCharacter = 1
        wdStory = 6
    End Enum

    Public Enum WdSaveOptions
        wdDoNotSaveChanges = 0
        wdSaveChanges = -1
    End Enum

    Public Enum WdFindWrap
        wdFindStop = 0
        wdFindContinue = 1
    End Enum

    Public Enum WdReplace
        wdReplaceNone = 0
        wdReplaceAll = 2
    End Enum

    ''' <summary>The one Word application of this process: its documents and the active one.</summary>
    Public Class [Global]
        Implements Microsoft.Office.Interop.Word.Global

        Friend Shared ActiveDocument As Document

        Public ReadOnly Property Documents As Documents Implements Microsoft.Office.Interop.Word.Global.Documents
            Get
                Return New Documents
            End Get
        End Property

        ''' <summary>The selection of the active document.</summary>
        Public ReadOnly Property Selection As Selection Implements Microsoft.Office.Interop.Word.Global.Selection
            Get
                Return ActiveDocument.Selection
            End Get
        End Property
    End Class

    Public Class Documents
        ''' <summary>A new document holding the template file's text, with no file name.</summary>
        Public Function Add(Optional ByVal Template As Object = Nothing, Optional ByVal NewTemplate As Object = Nothing, Optional ByVal DocumentType As Object = Nothing, Optional ByVal Visible As Object = True) As Document
            Dim doc As New Document
            If Template IsNot Nothing Then
                doc.Replace(0, 0, File.ReadAllText(CStr(Template), Text.Encoding.UTF8).Replace(vbCrLf, vbCr).Replace(vbLf, vbCr), False)
            End If
            Return doc
        End Function

        ''' <summary>The document in the file, under the file's name, so that Save writes back to it.</summary>
        Public Function Open(ByVal FileName As Object) As Document
            Open = Add(FileName)
            Open.FullName = CStr(FileName)
        End Function
    End Class

    Public Class Document
        Friend Content As String = ""
        Friend Hidden As New List(Of Boolean)
        Friend FullName As String
        Public ReadOnly Selection As Selection

        Public Sub New()
            Selection = New Selection(Me)
        End Sub

        ''' <summary>Puts text in place of length characters at start, hidden or not.</summary>
        Friend Sub Replace(ByVal start As Integer, ByVal length As Integer, ByVal text As String, ByVal hide As Boolean)
            Content = Content.Remove(start, length).Insert(start, text)
            Hidden.RemoveRange(start, length)
            Hidden.InsertRange(start, Enumerable.Repeat(hide, text.Length))
        End Sub

        Public Sub Activate()
            [Global].ActiveDocument = Me
        End Sub

        Public Sub SaveAs(ByVal FileName As String)
            FullName = FileName
            Save()
        End Sub

        ''' <summary>Writes the text to the document's file; one with no file name is not written.</summary>
        Public Sub Save()
            If FullName IsNot Nothing Then File.WriteAllText(FullName, Content.Replace(vbCr, Environment.NewLine))
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As WdSaveOptions = WdSaveOptions.wdSaveChanges)
            If SaveChanges = WdSaveOptions.wdSaveChanges Then Save()
            If [Global].ActiveDocument Is Me Then [Global].ActiveDocument = Nothing
        End Sub
    End Class

    Public Class Range
        Protected ReadOnly doc As Document
        Public Start As Integer
        Public [End] As Integer

        Friend Sub New(ByVal doc As Document, ByVal start As Integer, ByVal [end] As Integer)
            Me.doc = doc
            SetRange(start, [end])
        End Sub

        Public Sub SetRange(ByVal Start As Integer, ByVal [End] As Integer)
            Me.Start = Math.Max(0, Math.Min(Start, doc.Content.Length))
            Me.End = Math.Max(Me.Start, Math.Min([End], doc.Content.Length))
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return doc.Content.Substring(Start, [End] - Start)
            End Get
        End Property

        ''' <summary>The one character after the range.</summary>
        Public Function [Next](Optional ByVal Unit As WdUnits = WdUnits.wdCharacter) As Range
            Return New Range(doc, [End], [End] + 1)
        End Function
    End Class

    Public Class Font
        Public Hidden As Boolean
    End Class

    Public Class Selection
        Inherits Range
        Public ReadOnly Font As New Font
        Public ReadOnly Find As Find

        Friend Sub New(ByVal doc As Document)
            MyBase.New(doc, 0, 0)
            Find = New Find(Me, doc)
        End Sub

        Public ReadOnly Property Range As Range
            Get
                Return New Range(doc, Start, [End])
            End Get
        End Property

        Public Sub EndKey(Optional ByVal Unit As WdUnits = WdUnits.wdStory)
            SetRange(doc.Content.Length, doc.Content.Length)
        End Sub

        ''' <summary>Replaces the selection, hidden as Font.Hidden says, and puts the cursor after it.</summary>
        Public Sub TypeText(ByVal Text As String)
            doc.Replace(Start, [End] - Start, Text, Font.Hidden)
            SetRange(Start + Text.Length, Start + Text.Length)
        End Sub
    End Class

    Public Class Replacement
        Public Text As String = ""

        Public Sub ClearFormatting()
        End Sub
    End Class

    Public Class Find
        Private ReadOnly selection As Selection
        Private ReadOnly doc As Document
        Public ReadOnly Replacement As New Replacement
        Public Text As String = ""
        Public Forward As Boolean = True
        Public Wrap As WdFindWrap = WdFindWrap.wdFindStop
        Public Format, MatchCase, MatchWholeWord, MatchWildcards, MatchSoundsLike, MatchAllWordForms As Boolean

        Friend Sub New(ByVal selection As Selection, ByVal doc As Document)
            Me.selection = selection
            Me.doc = doc
        End Sub

        Public Sub ClearFormatting()
        End Sub

        Private Function IndexOf(ByVal from As Integer) As Integer
            If Text = "" Then Return -1
            Return doc.Content.IndexOf(Text, from, If(MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>
        ''' Without Replace: selects the next match after the selection, wrapping to the start with
        ''' wdFindContinue. With wdReplaceAll: replaces every match in the document.
        ''' </summary>
        Public Function Execute(Optional ByVal Replace As WdReplace = WdReplace.wdReplaceNone) As Boolean
            If Replace = WdReplace.wdReplaceAll Then
                Dim found As Integer = IndexOf(0)
                Execute = found >= 0
                While found >= 0
                    doc.Replace(found, Text.Length, Replacement.Text, doc.Hidden(found))
                    found = IndexOf(found + Replacement.Text.Length)
                End While
                Return Execute
            End If
            Dim match As Integer = IndexOf(selection.End)
            If match < 0 AndAlso Wrap = WdFindWrap.wdFindContinue Then match = IndexOf(0)
            If match >= 0 Then selection.SetRange(match, match + Text.Length)
            Return match >= 0
        End Function
    End Class

End Namespace
