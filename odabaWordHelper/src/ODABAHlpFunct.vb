' Writes database property values into a Word document between hidden marker tags, and later reads
' edited values back into the database. Writing goes BeginPath, optionally RegLocation, any number
' of WriteText calls, then EndPath, with the Word cursor at the end of the document after OpenDoc.
' Reading starts at ProcessText, which scans the tags with FindOperation and GetTaggedString and
' recurses through ProcessPosition for each nested position block. Both sides share pos_begin as
' the nesting depth.
Imports Word
Imports odaba

<System.Runtime.InteropServices.ProgId("ODABAHlpFunct_NET.ODABAHlpFunct")> _
Public Class ODABAHlpFunct
    Public db As Database
    Public ds As DataSource
    Public WordGlobal_definst As Word.Global
    Public newdoc As Document
    Public dbo_handle As ObjectSpace
    Public index As Integer
    Public stati As Integer

    Private Const POS_BEG As String = "<O_Position>"
    Private Const POS_END As String = "</O_Position>"
    Private Const PATH_BEG As String = "<O_Path>"
    Private Const PATH_END As String = "</O_Path>"
    Private Const KEY_BEG As String = "<O_Key>"
    Private Const KEY_END As String = "</O_Key>"
    Private Const TEXT_BEG As String = "<O_Text>"
    Private Const TEXT_END As String = "</O_Text>"
    Private Const NAME_BEG As String = "<O_Name>"
    Private Const NAME_END As String = "</O_Name>"

    ''' <summary>
    ''' Current depth of position blocks. BeginPath and EndPath raise and lower it while writing,
    ''' and ProcessPosition does so while reading; Key and Text tags are only processed while it is
    ''' above zero.
    ''' </summary>
    Public pos_begin As Short

    ''' <summary>
    ''' Initializes odaba from the ini file section and opens the data source of the same name. Its
    ''' object space goes to dbo_handle, which GetProperty and ProcessPosition use for absolute
    ''' paths. Returns False with a message when no object space is obtained.
    ''' </summary>
    Public Function OpenDS(ByRef inifile As String, ByRef section As String) As Boolean
        Dim opt As [Option]
        Dim arg As String = " (inifile='" + inifile + "', section='" + section + "') "
        OpenDS = True
        odaba.Application.initialize(inifile, section) 'nothing would work without these lines

        ds = New DataSource

        ds.open(section)

        dbo_handle = ds.objectSpace

        If dbo_handle Is Nothing Then
            OpenDS = False
            MsgBox("DataSource" + arg + "could not be opened")
        End If

        opt = New [Option]("DSC_Language")

        opt.assign("English")

    End Function

    Public Function CloseDS() As Boolean

        ds.close()

        ds = Nothing

        CloseDS = True

    End Function

    ''' <summary>
    ''' docname and templatename are option names, and Option.toString gives the file name actually
    ''' used. With a template, a new visible document is created from it and saved under the
    ''' document name; otherwise the existing document is opened.
    ''' </summary>
    Public Function OpenDoc(ByRef inifile As String, ByRef docname As String, Optional ByRef templatename As String = "") As Boolean
        Dim opt As [Option]
        Dim dname As String
        WordGlobal_definst = New Word.Global

        opt = New [Option](docname)
        dname = opt.toString()

        If templatename <> "" Then
            opt = New [Option](templatename)

            Dim tname As String = opt.toString()

            newdoc = Me.WordGlobal_definst.Documents.Add(tname, , , True)
            newdoc.SaveAs(dname)
        Else
            newdoc = Me.WordGlobal_definst.Documents.Open(dname)
        End If

        Call newdoc.Activate()

        ' Moves the cursor to the end of the document so that tags typed later are appended after
        ' the existing content.
        Call Me.WordGlobal_definst.Selection.EndKey(WdUnits.wdStory)

        OpenDoc = True

    End Function

    ''' <summary>
    ''' When save is True, the document is saved before closing; otherwise changes are discarded.
    ''' newdoc is cleared, so OpenDoc must run again before any further document call.
    ''' </summary>
    Public Function CloseDoc(Optional ByRef save As Boolean = True) As Boolean
        If save Then
            newdoc.Save
            newdoc.Close(WdSaveOptions.wdSaveChanges)
        Else
            newdoc.Close(WdSaveOptions.wdDoNotSaveChanges)
        End If

        newdoc = Nothing

        CloseDoc = True

    End Function

    ''' <summary>
    ''' Replaces every occurrence of string1 with string2, ignoring case. The wrap setting lets the
    ''' search continue past the document end, so text before the cursor is covered too.
    ''' </summary>
    Public Function ReplaceText(ByRef string1 As String, ByRef string2 As String) As Boolean

        Me.WordGlobal_definst.Selection.Find.ClearFormatting()
        Me.WordGlobal_definst.Selection.Find.Replacement.ClearFormatting()

        With Me.WordGlobal_definst.Selection.Find
            .Text = string1
            .Replacement.Text = string2
            .Forward = True
            .Wrap = WdFindWrap.wdFindContinue
            .Format = False
            .MatchCase = False
            .MatchWholeWord = False
            .MatchWildcards = False
            .MatchSoundsLike = False
            .MatchAllWordForms = False
        End With

        Call Me.WordGlobal_definst.Selection.Find.Execute(Replace:=WdReplace.wdReplaceAll)

        ReplaceText = True

    End Function

    ''' <summary>
    ''' Collapses the selection to its end first, so each call searches on from just after the
    ''' previous match. On success the selection covers the match, which GetTaggedString and
    ''' FindOperation rely on. The search is case-sensitive.
    ''' </summary>
    Public Function Find(ByRef string1 As String) As Boolean
        Me.WordGlobal_definst.Selection.SetRange(Me.WordGlobal_definst.Selection.Range.End, Me.WordGlobal_definst.Selection.Range.End)

        Me.WordGlobal_definst.Selection.Find.ClearFormatting()

        With Me.WordGlobal_definst.Selection.Find
            .Text = string1
            .Forward = True
            .Format = False
            .MatchCase = True
            .MatchWholeWord = False
            .MatchWildcards = False
            .MatchSoundsLike = False
            .MatchAllWordForms = False
        End With

        Find = Me.WordGlobal_definst.Selection.Find.Execute()

    End Function

    ''' <summary>
    ''' Returns the text between the next sbegin tag and the following send tag. Returns an empty
    ''' string when sbegin is not found or send is missing.
    ''' </summary>
    Public Function GetTaggedString(ByRef sbegin As String, ByRef send As String) As String
        Dim res As Boolean

        GetTaggedString = ""

        res = Find(sbegin)

        If res Then
            ' The range starts at the character after the begin tag. When the tags are adjacent,
            ' that character is the start of the end tag, so the result is empty.
            Dim mydoc_range As Range = Me.WordGlobal_definst.Selection.Range.Next(WdUnits.wdCharacter)

            res = Find(send)

            If res Then
                ' The range spans from just after the begin tag to the start of the end tag. The
                ' selection stays on the end tag, so the next search continues behind it.
                Call mydoc_range.SetRange(mydoc_range.Start, Me.WordGlobal_definst.Selection.Range.Start)

                GetTaggedString = mydoc_range.Text
            Else
                MsgBox("Missing " + send + " after '" + mydoc_range.Text + "'")
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the name of the next tag after the cursor, with "End" in front for closing tags:
    ''' "&lt;O_Key&gt;" gives "Key" and "&lt;/O_Position&gt;" gives "EndPosition". Returns an empty
    ''' string when no further "O_" is found.
    ''' </summary>
    Public Function FindOperation() As String
        Dim res1 As Boolean = True
        Dim opOK As Boolean = False

        FindOperation = ""

        While Not opOK And res1

            res1 = Find("O_")

            If res1 Then
                Dim iop As Integer
                Dim sop As Integer

                iop = Me.WordGlobal_definst.Selection.Range.Start
                sop = iop + 2

                Call Me.WordGlobal_definst.Selection.SetRange(iop - 1, iop)

                ' For "</O_Text>" the character before "O_" is "/". The result then starts with
                ' "End", and iop moves back one so the next check looks at the "<".
                If Me.WordGlobal_definst.Selection.Range.Text = "/" Then
                    FindOperation = "End"
                    iop = iop - 1
                End If

                Call Me.WordGlobal_definst.Selection.SetRange(iop - 1, iop)

                If Me.WordGlobal_definst.Selection.Range.Text = "<" Then
                    Dim eop As Integer

                    iop = Me.WordGlobal_definst.Selection.Range.End
                    ' Searching from the "<" finds this tag's closing ">". The name is the text
                    ' from sop up to it, for example "Text".
                    res1 = Find(">")

                    If res1 Then
                        opOK = True
                        eop = Me.WordGlobal_definst.Selection.Range.Start
                        Call Me.WordGlobal_definst.Selection.SetRange(sop, eop)
                        FindOperation += Me.WordGlobal_definst.Selection.Range.Text
                    End If
                Else
                    ' An "O_" with no "<" before it is ordinary text, so the cursor is placed just
                    ' after it and the loop searches on.
                    Call Me.WordGlobal_definst.Selection.SetRange(sop, sop)
                End If
            End If

        End While

    End Function

    ''' <summary>
    ''' Handles one "&lt;O_Position&gt;" block. It reads the path tag, opens the property it names,
    ''' and lets a nested ProcessText read the block up to its "&lt;/O_Position&gt;".
    ''' </summary>
    Public Function ProcessPosition(ByVal ph As [Property]) As Boolean
        Dim prop_path As String
        Dim lph As [Property]
        Dim pname As OSIString

        pos_begin += 1

        prop_path = GetTaggedString(PATH_BEG, PATH_END)
        If prop_path <> "" Then

            ' A leading "." marks a path relative to the enclosing property, as BeginPath writes
            ' it. Any other path is resolved from the object space. ph is ByVal, so clearing it
            ' affects only this call.
            If Mid(prop_path, 1, 1) = "." Then
                prop_path = Mid(prop_path, 2)
            Else
                ph = Nothing
            End If

            If ph Is Nothing Then
                pname = prop_path 'convert to OSIString
                ' Opened for writing, because values read from the document are assigned to this
                ' property.
                lph = New [Property](Me.dbo_handle, pname, AccessModes.om_write)
            Else
                lph = ph.property(prop_path)
            End If

            If lph Is Nothing Then
                MsgBox("Failed to open database property'" & prop_path & "'")
            Else
                ProcessText(lph)
            End If
        End If

        pos_begin -= 1

        ProcessPosition = True

    End Function

    ''' <summary>
    ''' Reads tags one after another until "EndPosition" or until none is left, applying keys and
    ''' text values to ph. so marks where the last handled tag ended, so the Key and Text cases can
    ''' re-read their full tags from there.
    ''' </summary>
    Public Function ProcessText(ByRef ph As [Property]) As Boolean
        Dim so As Integer
        Dim str_name As String
        Dim key As odaba.Key
        Dim op_key As String

        so = Me.WordGlobal_definst.Selection.Range.Start

        op_key = FindOperation()

        While op_key <> ""

            Select Case op_key
                Case "EndPosition"
                    op_key = ""
                Case "Key"
                    If pos_begin > 0 Then
                        ' Rewinding to so lets GetTaggedString find the key tag that FindOperation
                        ' has already passed. The key then locates the instance that later Text
                        ' values go to.
                        Call Me.WordGlobal_definst.Selection.SetRange(so, so)

                        str_name = GetTaggedString(KEY_BEG, KEY_END)

                        key = str_name  'convert to odaba key

                        ph.provide(key)
                    Else
                        MsgBox("Sequence error: Key found before position")
                    End If
                Case "Text"
                    If pos_begin > 0 Then
                        Dim eo As Integer
                        Dim lpName As String
                        Dim eo_name As Integer
                        Dim sValue As String

                        Call Me.WordGlobal_definst.Selection.SetRange(so, so)

                        ' The returned text is overwritten below; this call leaves the selection
                        ' on "</O_Text>", whose start eo ends the value.
                        sValue = GetTaggedString(TEXT_BEG, TEXT_END)

                        eo = Me.WordGlobal_definst.Selection.Range.Start

                        Call Me.WordGlobal_definst.Selection.SetRange(so, so)

                        lpName = GetTaggedString(NAME_BEG, NAME_END)

                        ' eo_name is the end of "</O_Name>", where the visible value begins, so
                        ' the value runs from eo_name to eo.
                        eo_name = Me.WordGlobal_definst.Selection.Range.End

                        Call Me.WordGlobal_definst.Selection.SetRange(eo_name, eo)

                        ' Word ends paragraphs with a bare carriage return, which becomes CR LF
                        ' before the value is stored in the field named by the name tag.
                        sValue = Replace(Me.WordGlobal_definst.Selection.Range.Text, vbCr, vbCrLf)

                        ph.value(lpName).assign(sValue)
                    Else
                        MsgBox("Sequence error: Text found before position")
                    End If
                Case "Position"
                    ' Rewinds to before the position tag so ProcessPosition can read its path tag.
                    ' The nested call then consumes the block up to its closing tag.
                    Call Me.WordGlobal_definst.Selection.SetRange(so, so)
                    ProcessPosition(ph)
                Case "EndText", "EndKey"

            End Select

            so = Me.WordGlobal_definst.Selection.Range.End

            If op_key <> "" Then
                op_key = FindOperation()
            End If

        End While

        ProcessText = True

    End Function

    ''' <summary>
    ''' Writes one field of ph as
    ''' "&lt;O_Text&gt;&lt;O_Name&gt;name&lt;/O_Name&gt;value&lt;/O_Text&gt;". The tags are hidden
    ''' and only the value is visible, so it can be edited and read back by ProcessText. Without ph,
    ''' only name is typed, as visible text.
    ''' </summary>
    Public Function WriteText(ByRef ph As [Property], Optional ByRef name As String = "") As Boolean
        If Not ph Is Nothing Then
            With Me.WordGlobal_definst
                .Selection.Font.Hidden = True
                .Selection.TypeText(TEXT_BEG)

                .Selection.Font.Hidden = True
                .Selection.TypeText(NAME_BEG + name + NAME_END)

                .Selection.Font.Hidden = False
                .Selection.TypeText(ph.value(name).toString())

                .Selection.Font.Hidden = True
                .Selection.TypeText(TEXT_END)

                .Selection.Font.Hidden = False
            End With
        Else
            With Me.WordGlobal_definst
                .Selection.TypeText(name)
            End With
        End If

        WriteText = True

    End Function

    ''' <summary>
    ''' Returns the property for prop_path, resolved relative to ph when ph is given, or ph itself
    ''' for an empty path. It types a hidden "&lt;O_Position&gt;", plus a path tag when the path is
    ''' non-empty. Relative paths get a leading ".", which also reaches the caller through the ByRef
    ''' argument. If the property cannot be opened, Nothing is returned, nothing is written and
    ''' pos_begin is unchanged, so EndPath must not follow.
    ''' </summary>
    Public Function BeginPath(ByRef ph As [Property], Optional ByRef prop_path As String = "") As [Property]

        BeginPath = ph

        If prop_path <> "" Then
            BeginPath = Me.GetProperty(ph, prop_path)

            If Not ph Is Nothing Then
                prop_path = "." + prop_path
            End If
        End If

        If Not BeginPath Is Nothing Then
            pos_begin += 1

            With Me.WordGlobal_definst
                .Selection.Font.Hidden = True
                .Selection.TypeText(POS_BEG)

                If prop_path <> "" Then
                    .Selection.Font.Hidden = True
                    .Selection.TypeText(PATH_BEG + prop_path + PATH_END)
                End If
                .Selection.Font.Hidden = False
            End With

        End If

    End Function

    ''' <summary>
    ''' Opens prop_path for reading from the object space when ph is Nothing, otherwise relative to
    ''' ph. Returns Nothing for an empty path or on failure, with a message on failure.
    ''' </summary>
    Public Function GetProperty(ByRef ph As [Property], Optional ByRef prop_path As String = "") As [Property]
        GetProperty = Nothing
        If prop_path <> "" Then
            Dim pname As OSIString

            If ph Is Nothing Then
                pname = prop_path
                GetProperty = New [Property](Me.dbo_handle, pname, AccessModes.om_read)
            Else
                GetProperty = ph.property(prop_path)
            End If

            If GetProperty Is Nothing Then
                MsgBox("Could not open property handle for '" + prop_path + "'")
            End If
        End If

    End Function

    ''' <summary>
    ''' Writes the hidden key tag that ProcessText later uses to locate the same instance. The
    ''' default "*" takes the access key, falling back to the primary key, and hands it back through
    ''' ByRef. Any other non-empty key first positions ph; an empty key writes nothing.
    ''' </summary>
    Public Function RegLocation(ByRef ph As [Property], Optional ByRef key As String = "*") As Boolean

        If key = "*" Then
            key = ph.accessKey()
            If key = "" Then
                key = ph.primaryKey()
            End If
        ElseIf key <> "" Then
            Call ph.locateKey(key)
        End If

        If key <> "" Then
            With Me.WordGlobal_definst
                .Selection.Font.Hidden = True
                .Selection.TypeText(KEY_BEG + key + KEY_END)
                .Selection.Font.Hidden = False
            End With
        End If

        RegLocation = True

    End Function

    ''' <summary>
    ''' Closes the innermost block opened by BeginPath. When no block is open, it only shows a
    ''' message.
    ''' </summary>
    Public Function EndPath() As Boolean

        If pos_begin > 0 Then

            pos_begin -= 1

            With Me.WordGlobal_definst
                .Selection.Font.Hidden = True
                .Selection.TypeText(POS_END)
                .Selection.Font.Hidden = False
            End With
        Else
            MsgBox("Unbalanced position operation (-)")
        End If

        EndPath = True
    End Function
End Class
