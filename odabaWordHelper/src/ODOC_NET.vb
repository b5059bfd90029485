' Exposes an odaba data source and Word automation to COM clients under ProgIds, so a script can
' pull database values into a Word document. ODatabase opens the data source and hands out
' OProperty handles. An OProperty moves through instances and opens child OProperty or OValue
' objects by path. OValue auto-selects an instance before converting a value. ODocument opens or
' creates a document, then finds or replaces text at the Word selection. ODatabase.Open must run
' before GetProperty, because GetProperty reads dbo, and ODocument.Open must run before the other
' ODocument methods.
Imports Microsoft.Office.Interop

<Runtime.InteropServices.ProgId("ODatabase_NET.ODatabase")> _
Public Class ODatabase
    Public ds As odaba.DataSource
    Public db As odaba.Database
    Public dbo As odaba.ObjectSpace
    Public index, stati As Integer
    ''' <summary>
    ''' Initializes odaba from the ini file and section, then opens a DataSource named by the
    ''' section and caches its object space and database. If the object space is missing or invalid,
    ''' it shows a message and returns False, but the fields stay assigned and the language fallback
    ''' still runs.
    ''' </summary>
    Public Function Open(ByRef inifile As String, ByRef section As String) As Boolean
        Open = True
        Dim errtxt As String = " (inifile='" & inifile & "', section='" & section & "') "
        'setting up ODABA NET
        odaba.Application.initialize(inifile, section, odaba.ApplicationTypes.object_application)
        'odaba setup end
        ds = New odaba.DataSource()
        ds.open(section)
        dbo = ds.objectSpace
        db = ds.database
        ' OrElse stops the isValid call when dbo is Nothing.
        If dbo Is Nothing OrElse dbo.isValid = False Then
            MsgBox("DataSource" & errtxt & "could not be opened")
            Open = False
        End If
        'setting DSC_Language=English as fallback:
        Dim o As New odaba.Option("DSC_Language")
        ' The option is assigned only when it resolves to an empty string, so a language set in
        ' the ini file is kept.
        If o.ToString = "" Then o.Assign("English")
    End Function
    ''' <summary>
    ''' Releases in the reverse order of acquisition and skips any field that is Nothing, so it can
    ''' follow a failed or skipped Open.
    ''' </summary>
    Public Function Close() As Boolean
        If Not IsNothing(db) Then db.close()
        If Not IsNothing(dbo) Then dbo.close()
        If Not IsNothing(ds) Then ds.close()
        Return True
    End Function
    ''' <summary>
    ''' Resolves a named odaba option to its string value, the same lookup ODocument.Open does for
    ''' document and template names.
    ''' </summary>
    Public Function GetOption(ByRef opt_name As String) As String
        Dim opt As New odaba.Option(opt_name)
        Return opt.ToString()
    End Function
    ''' <summary>
    ''' With ph set to Nothing, the path is opened from the object space for read access, which
    ''' needs a prior Open. Otherwise the path is opened relative to ph. An empty path opens
    ''' nothing, so retval stays False and the message appears.
    ''' </summary>
    Public Function GetProperty(ByRef ph As OProperty, Optional ByRef prop_path As String = "") As OProperty
        Dim retprop As New OProperty
        Dim retval As Boolean = False
        If prop_path <> "" Then
            If ph Is Nothing Then
                retval = retprop.Open(dbo, prop_path, odaba.AccessModes.read_access)
            Else
                retval = retprop.Open(ph, prop_path)
            End If
        End If
        If retval Then
            Return retprop
        Else
            MsgBox("Could not open property handle for '" & prop_path & "'")
            Return Nothing
        End If


    End Function

End Class
<Runtime.InteropServices.ProgId("OProperty_NET.OProperty")> _
Public Class OProperty

    ''' <summary>
    ''' Every member dereferences this handle, so one of the Open overloads must run first.
    ''' </summary>
    Public prop As odaba.Property
    Public Function Count() As Integer
        Return prop.count()
    End Function
    ''' <summary>
    ''' Each Open overload builds a new odaba.Property and returns True unconditionally, so the
    ''' result says nothing about whether the path exists.
    ''' </summary>
    Public Function Open(ByRef oprop As OProperty, ByVal path As String) As Boolean
        prop = New odaba.Property(oprop.prop, path)
        Return True
    End Function
    Private Function Open(ByRef oprop As odaba.Property, ByVal path As String) As Boolean
        prop = New odaba.Property(oprop, path)
        Return True
    End Function
    Public Function Open(ByRef db As odaba.ObjectSpace, ByVal osi_path As String, ByVal accmode As odaba.AccessModes) As Boolean
        prop = New odaba.Property(db, osi_path, accmode)
        Return True
    End Function
    ''' <summary>
    ''' The string is wrapped in an odaba.Key for a keyed lookup. The Integer overload looks up by
    ''' position instead, and both return the result of tryGet.
    ''' </summary>
    Public Function Read(ByRef key As String) As Boolean
        Return prop.tryGet(New odaba.Key(key))
    End Function
    Public Function Read(ByVal num As Integer) As Boolean
        Return prop.tryGet(num)
    End Function
    ''' <summary>
    ''' read_opt is passed unchanged to the navigation call in this method and in the three that
    ''' follow.
    ''' </summary>
    Public Function ReadFirst(Optional ByVal read_opt As Boolean = True) As Boolean
        Return prop.first(read_opt)
    End Function
    Public Function ReadLast(Optional ByVal read_opt As Boolean = True) As Boolean
        Return prop.last(read_opt)
    End Function
    Public Function ReadNext(Optional ByVal read_opt As Boolean = True) As Boolean
        Return prop.next(read_opt)
    End Function
    Public Function ReadPrevious(Optional ByVal read_opt As Boolean = True) As Boolean
        Return prop.previous(read_opt)
    End Function
    ''' <summary>
    ''' Opens a child handle at a path relative to this property, through the private overload that
    ''' takes the raw handle.
    ''' </summary>
    Public Function OProperty(ByRef path As String) As OProperty
        Dim ret_op As New OProperty
        If ret_op.Open(prop, path) Then
            Return ret_op
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Opens a value at a path relative to this property, through OValue's public overload that
    ''' takes a raw handle.
    ''' </summary>
    Public Function OValue(ByRef path As String) As OValue
        Dim ret_ov As New OValue
        If ret_ov.Open(prop, path) Then
            Return ret_ov
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The result of top is discarded, so the caller always gets True.
    ''' </summary>
    Public Function Top() As Boolean
        prop.top()
        Return True
    End Function
    Public Function ODABAProperty() As odaba.Property
        Return prop
    End Function
End Class
<Runtime.InteropServices.ProgId("OValue_NET.OValue")> _
Public Class OValue

    ''' <summary>
    ''' AutoSelect reaches the owning property through value.property.
    ''' </summary>
    Public value As odaba.Value
    Public Function Open(ByRef oprop As OProperty) As Boolean
        value = oprop.prop.value()
        Return True
    End Function
    Private Function Open(ByRef prop As odaba.Property) As Boolean
        value = prop.value()
        Return True
    End Function
    Public Function Open(ByRef oprop As OProperty, ByRef path As String) As Boolean
        value = oprop.prop.value(path)
        Return True
    End Function
    Public Function Open(ByRef prop As odaba.Property, ByRef path As String) As Boolean
        value = prop.value(path)
        Return True
    End Function
    ''' <summary>
    ''' Each As method calls AutoSelect first. When no instance is selected, it returns the type
    ''' default (False, 0 or an empty string) instead of reading the value.
    ''' </summary>
    Public Function AsBoolean() As Boolean
        AsBoolean = False
        If Me.AutoSelect Then
            AsBoolean = value.toBool
        End If
    End Function
    Public Function AsInteger() As Integer
        AsInteger = 0
        If Me.AutoSelect Then AsInteger = value.toInteger
    End Function
    Public Function AsPlainText() As String
        AsPlainText = ""
        If Me.AutoSelect Then AsPlainText = value.toString.toPlainText
    End Function
    Public Function AsString() As String
        AsString = ""
        If Me.AutoSelect Then AsString = value.toString
    End Function
    ''' <summary>
    ''' Asks the owning property to select an instance automatically, then reports whether one is
    ''' now selected.
    ''' </summary>
    Public Function AutoSelect() As Boolean
        AutoSelect = False
        Me.value.property.autoSelect()
        If Me.value.property.selected Then
            AutoSelect = True
        End If
    End Function
End Class
<Runtime.InteropServices.ProgId("ODocument_NET.ODocument")> _
Public Class ODocument

    ''' <summary>
    ''' Documents and Selection are reached through this object, so searches act on whichever
    ''' document is active.
    ''' </summary>
    Public WordGlobal_definst As Microsoft.Office.Interop.Word.Global
    Public newdoc As Word.Document
    ''' <summary>
    ''' docname and templatename are option names that odaba.Option resolves to file paths. With a
    ''' template, a visible document is created from it and saved at once under the resolved
    ''' document path.
    ''' </summary>
    Public Function Open(ByRef inifile As String, ByRef docname As String, Optional ByRef templatename As String = "") As Boolean
        WordGlobal_definst = New Word.Global
        Dim opt As New odaba.Option(docname)
        Dim vbs_doc As String = opt.toString
        Dim vbs_templ As String
        If templatename <> "" Then
            opt = New odaba.Option(templatename)
            vbs_templ = opt.toString
            newdoc = WordGlobal_definst.Documents.Add(vbs_templ, , , True)
            newdoc.SaveAs(vbs_doc)
        Else
            ' Without a template, the document at the resolved path is opened for editing.
            newdoc = WordGlobal_definst.Documents.Open(vbs_doc)
        End If
        ' Activation makes Selection refer to newdoc, and moving to the end places the cursor
        ' after the existing content.
        newdoc.Activate()

        'Move your cursor to end of document
        WordGlobal_definst.Selection.EndKey(Word.WdUnits.wdStory)
        Return True
    End Function
    ''' <summary>
    ''' The save flag picks the Word save option. Clearing newdoc means Open must run again before
    ''' Save or a second Close.
    ''' </summary>
    Public Function Close(Optional ByVal save As Boolean = True, Optional ByVal compatibility As Boolean = True) As Boolean
        If save Then
            newdoc.Close(Word.WdSaveOptions.wdSaveChanges)
        Else
            newdoc.Close(Word.WdSaveOptions.wdDoNotSaveChanges)
        End If
        newdoc = Nothing
        Return True
    End Function
    Public Function Save() As Boolean
        newdoc.Save()
        Return True
    End Function
    Public Function Find(ByRef string1 As String) As Boolean
        ' Collapsing the selection to its end makes each call search forward from the previous
        ' match. Repeated calls therefore step through the occurrences of the same text.
        WordGlobal_definst.Selection.SetRange(WordGlobal_definst.Selection.Range.End, WordGlobal_definst.Selection.Range.End)

        ' Find text in current selection
        WordGlobal_definst.Selection.Find.ClearFormatting()
        With WordGlobal_definst.Selection.Find
            .Text = string1
            .Forward = True
            .Format = False
            .MatchCase = True
            .MatchWholeWord = False
            .MatchWildcards = False
            .MatchSoundsLike = False
            .MatchAllWordForms = False
        End With
        Return WordGlobal_definst.Selection.Find.Execute
    End Function
    ''' <summary>
    ''' Unlike Find, this match ignores case, wraps with wdFindContinue and replaces every
    ''' occurrence in one Execute. It returns True whether or not anything matched.
    ''' </summary>
    Public Function ReplaceText(ByRef string1 As String, ByRef string2 As String) As Boolean
        WordGlobal_definst.Selection.Find.ClearFormatting()
        WordGlobal_definst.Selection.Find.Replacement.ClearFormatting()
        With WordGlobal_definst.Selection.Find
            .Text = string1
            .Replacement.Text = string2
            .Forward = True
            .Wrap = Word.WdFindWrap.wdFindContinue
            .Format = False
            .MatchCase = False
            .MatchWholeWord = False
            .MatchWildcards = False
            .MatchSoundsLike = False
            .MatchAllWordForms = False
        End With
        WordGlobal_definst.Selection.Find.Execute(Replace:=Word.WdReplace.wdReplaceAll)
        Return True
    End Function
End Class
