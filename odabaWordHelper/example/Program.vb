' Does a Word macro's part with the library's classes, made by ProgId as a macro makes them.
'   export COLLECTION FIELDS [NESTED NESTED_FIELDS]   (FIELDS comma-separated)
'   import
'   fill COLLECTION KEY FIELD...
Module Program
    Const INI As String = "example.ini"
    Const SECTION As String = "example"

    Function Main(ByVal args As String()) As Integer
        ' With no arguments the selector is the empty string, which falls to Case Else, so the
        ' program prints the usage line and exits with code 2 instead of failing on args(0).
        Select Case If(args.Length > 0, args(0), "")
            Case "export" : Export(args)
            Case "import" : Import()
            Case "fill" : Fill(args)
            Case Else
                Console.Error.WriteLine("usage: example export COLLECTION FIELDS [NESTED NESTED_FIELDS] | import | fill COLLECTION KEY FIELD...")
                Return 2
        End Select
        Return 0
    End Function

    Sub Export(ByVal args As String())
        Dim hlp As Object = CreateObject("ODABAHlpFunct_NET.ODABAHlpFunct")
        ' OpenDS shows a message box and returns False when the data source gives no object space,
        ' and then no document is opened or written.
        If Not hlp.OpenDS(INI, SECTION) Then Return
        ' With a template, OpenDoc builds a new document from TEMPLATE, saves it under DOC and
        ' leaves the cursor at its end, so every write below is appended after the template text.
        hlp.OpenDoc(INI, "DOC", "TEMPLATE")
        ' With no parent, BeginPath opens COLLECTION from the object space for reading and types a
        ' hidden position tag with the path as given, with no "." prefix.
        Dim ph As Object = hlp.BeginPath(Nothing, args(1))
        ph.first()
        Do While ph.selected()
            WriteInstance(hlp, ph, args(2))
            ' The nested part needs both NESTED and NESTED_FIELDS, so a fourth argument on its own
            ' is ignored.
            If args.Length > 4 Then
                ' BeginPath marks a relative path with "." in the string that it is given.
                Dim nestedPath As String = args(3)
                Dim nested As Object = hlp.BeginPath(ph, nestedPath)
                nested.first()
                Do While nested.selected()
                    WriteInstance(hlp, nested, args(4))
                    nested.next()
                Loop
                ' This EndPath closes the nested position, so each outer instance's children are
                ' read back at their own level.
                hlp.EndPath()
            End If
            ' WriteText with no property types the carriage return as plain visible text, which
            ' starts a new paragraph for each instance.
            hlp.WriteText(Nothing, vbCr)
            ph.next()
        Loop
        ' The outer position is closed before CloseDoc, because the tags are typed into the
        ' document that is still open.
        hlp.EndPath()
        hlp.CloseDoc()
        hlp.CloseDS()
    End Sub

    ''' <summary>Writes the selected instance's key and the fields named, comma-separated.</summary>
    Sub WriteInstance(ByVal hlp As Object, ByVal ph As Object, ByVal fields As String)
        ' The default key "*" writes the instance's access key, or its primary key when that is
        ' empty, as a hidden key tag that import later passes to provide.
        hlp.RegLocation(ph)
        ' An empty FIELDS still gives one empty field name from Split.
        For Each field As String In fields.Split(","c)
            hlp.WriteText(ph, field)
            hlp.WriteText(Nothing, " ")
        Next
    End Sub

    Sub Import()
        Dim hlp As Object = CreateObject("ODABAHlpFunct_NET.ODABAHlpFunct")
        If Not hlp.OpenDS(INI, SECTION) Then Return
        hlp.OpenDoc(INI, "DOC")
        ' OpenDoc leaves the cursor at the end, so it is moved to the start, or the tag scan would
        ' find nothing.
        hlp.WordGlobal_definst.Selection.SetRange(0, 0)
        ' With no parent property, every top-level path in the document has to be absolute.
        hlp.ProcessText(Nothing)
        ' The values are already stored in the database, so the document is closed without saving.
        hlp.CloseDoc(False)
        hlp.CloseDS()
    End Sub

    Sub Fill(ByVal args As String())
        Dim db As Object = CreateObject("ODatabase_NET.ODatabase")
        If Not db.Open(INI, SECTION) Then Return
        Dim prop As Object = db.GetProperty(Nothing, args(1))
        ' Read selects the instance with the given key and returns False for an unknown key, so no
        ' letter is written then.
        If prop IsNot Nothing AndAlso prop.Read(args(2)) Then
            Dim doc As Object = CreateObject("ODocument_NET.ODocument")
            doc.Open(INI, "LETTER", "LETTER_TEMPLATE")
            For Each field As String In args.Skip(3)
                ' Each field name in brackets, such as "[name]", is replaced throughout the letter
                ' by that field's value as a string.
                doc.ReplaceText("[" & field & "]", prop.OValue(field).AsString())
            Next
            doc.Save()
            doc.Close(False)
        End If
        db.Close()
    End Sub
End Module
