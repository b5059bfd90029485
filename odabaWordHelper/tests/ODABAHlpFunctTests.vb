''' <summary>
''' These tests run ODABAHlpFunct against a temporary folder that a fresh Setup creates for each
''' test, and Dispose deletes that folder afterwards. Export tests drive the helper call by call and
''' compare the saved doc.txt, hidden tags included, with the exact text expected. Import tests
''' write tagged text into doc.txt, run ProcessText from the start and read the stored values back
''' from data.xml. Setup.Boxes closes each message box that a call shows and collects its text, so
''' error paths can be checked without blocking.
''' </summary>
Public Class ODABAHlpFunctTests
    Implements IDisposable

    Private ReadOnly setup As New Setup
    Private ReadOnly hlp As New ODABAHlpFunct

    Public Sub Dispose() Implements IDisposable.Dispose
        setup.Dispose()
    End Sub

    ''' <summary>Imports a tagged document as a macro does; gives the texts of the boxes shown.</summary>
    Private Function Import(ByVal text As String) As List(Of String)
        ' OpenDoc is called without a template, so the file written here is the one opened and
        ' read.
        File.WriteAllText(setup.FilePath("doc.txt"), text)
        hlp.OpenDS(setup.Ini, "test")
        hlp.OpenDoc(setup.Ini, "DOC")
        hlp.WordGlobal_definst.Selection.SetRange(0, 0)
        ' ProcessText runs on a task with a ten-second limit, so a tag scan that never ends fails
        ' the test instead of hanging it. It runs inside Boxes, so every message it shows is
        ' captured and returned.
        Dim texts = Setup.Boxes(Sub() Assert.True(Task.Run(Sub() hlp.ProcessText(Nothing)).Wait(10000), "ProcessText never ended"))
        hlp.CloseDoc(False)
        hlp.CloseDS()
        Return texts
    End Function

    <Fact>
    Public Sub OpenDSSetsLanguageToEnglish()
        ' The german section sets DSC_Language to German, and OpenDS still assigns English after
        ' it opens.
        Assert.True(hlp.OpenDS(setup.Ini, "german"))
        Assert.NotNull(hlp.dbo_handle)
        Assert.Equal("English", New ODatabase().GetOption("DSC_Language"))
        Assert.True(hlp.CloseDS())
    End Sub

    <Fact>
    Public Sub OpenDSWithoutDataFileShowsMessage()
        Dim opened As Boolean = True
        ' The nofile section points DATABASE at a data file that Setup never writes, so no object
        ' space opens.
        Dim texts = Setup.Boxes(Sub() opened = hlp.OpenDS(setup.Ini, "nofile"))
        Assert.False(opened)
        Assert.Equal({"DataSource (inifile='" & setup.Ini & "', section='nofile') could not be opened"}, texts)
    End Sub

    <Fact>
    Public Sub OpenDocFromTemplateAndCloseDoc()
        hlp.OpenDS(setup.Ini, "test")
        hlp.OpenDoc(setup.Ini, "DOC", "TEMPLATE")
        ' The cursor sits after the template's Header line, so the text typed here lands on the
        ' second line.
        hlp.WriteText(Nothing, "typed")
        hlp.CloseDoc()
        Assert.Equal("Header" & Environment.NewLine & "typed", File.ReadAllText(setup.FilePath("doc.txt")))

        hlp.OpenDoc(setup.Ini, "DOC")
        hlp.WriteText(Nothing, " more")
        ' Closing without saving discards " more", so the file still holds the earlier text.
        hlp.CloseDoc(False)
        Assert.Equal("Header" & Environment.NewLine & "typed", File.ReadAllText(setup.FilePath("doc.txt")))

        hlp.OpenDoc(setup.Ini, "DOC")
        hlp.WriteText(Nothing, " more")
        hlp.CloseDoc()
        Assert.Equal("Header" & Environment.NewLine & "typed more", File.ReadAllText(setup.FilePath("doc.txt")))
    End Sub

    <Fact>
    Public Sub FindMovesForwardAndReplaceTextReplacesEveryMatch()
        File.WriteAllText(setup.FilePath("doc.txt"), "one Two two TWO")
        hlp.OpenDS(setup.Ini, "test")
        hlp.OpenDoc(setup.Ini, "DOC")
        hlp.WordGlobal_definst.Selection.SetRange(0, 0)
        ' Find matches case-sensitively, so "Two" at 4 is skipped and the match is the lowercase
        ' word starting at 8: "one Two " is eight characters.
        Assert.True(hlp.Find("two"))
        Assert.Equal(8, hlp.WordGlobal_definst.Selection.Range.Start)
        ' The next search starts after that match, and nothing past it matches "two" exactly.
        Assert.False(hlp.Find("two"))

        ' ReplaceText ignores case and wraps around the document, so all three forms become "2"
        ' even though the cursor is past them.
        hlp.ReplaceText("two", "2")
        Assert.True(hlp.Find("one 2 2 2"))
        hlp.CloseDoc(False)
    End Sub

    <Fact>
    Public Sub ExportWritesValuesBetweenTags()
        hlp.OpenDS(setup.Ini, "test")
        hlp.OpenDoc(setup.Ini, "DOC", "TEMPLATE")
        Dim ph = hlp.BeginPath(Nothing, "Person")
        ph.first()
        hlp.RegLocation(ph)
        hlp.WriteText(ph, "name")
        ' A path opened relative to ph is written as ".children" in the expected text.
        Dim child = hlp.BeginPath(ph, "children")
        child.first()
        hlp.RegLocation(child)
        hlp.WriteText(child, "name")
        hlp.EndPath()
        ' An empty key writes nothing, while "Smith" below is located first, so the age written is
        ' Smith's 37.
        hlp.RegLocation(ph, "")
        hlp.RegLocation(ph, "Smith")
        hlp.WriteText(ph, "age")
        hlp.EndPath()
        hlp.CloseDoc()
        hlp.CloseDS()
        Assert.Equal("Header" & Environment.NewLine & "<O_Position><O_Path>Person</O_Path><O_Key>Miller</O_Key><O_Text><O_Name>name</O_Name>Ann Miller</O_Text>" &
                     "<O_Position><O_Path>.children</O_Path><O_Key>Tom</O_Key><O_Text><O_Name>name</O_Name>Tom</O_Text></O_Position>" &
                     "<O_Key>Smith</O_Key><O_Text><O_Name>age</O_Name>37</O_Text></O_Position>", File.ReadAllText(setup.FilePath("doc.txt")))
    End Sub

    <Fact>
    Public Sub ExportMistakesShowMessages()
        hlp.OpenDS(setup.Ini, "test")
        hlp.OpenDoc(setup.Ini, "DOC", "TEMPLATE")
        ' GetProperty writes no position, so pos_begin is still zero and the EndPath below has
        ' nothing to close.
        Dim ph As odaba.Property = hlp.GetProperty(Nothing, "Person")
        Dim child As odaba.Property = ph
        Dim texts = Setup.Boxes(Sub()
                                    hlp.EndPath()
                                    ' GetProperty returns Nothing for children here, so BeginPath
                                    ' returns Nothing and types no tags, and the document keeps
                                    ' only Header.
                                    child = hlp.BeginPath(ph, "children")
                                End Sub)
        hlp.CloseDoc()
        hlp.CloseDS()
        Assert.Equal({"Unbalanced position operation (-)", "Could not open property handle for 'children'"}, texts)
        Assert.Null(child)
        Assert.Equal("Header" & Environment.NewLine, File.ReadAllText(setup.FilePath("doc.txt")))
    End Sub

    <Fact>
    Public Sub ImportStoresEditedValuesAndNestedOnes()
        ' The third position's path has no ".", so it opens Person from the object space instead
        ' of under children. After it ends, the key Jones is provided on Miller's Person level,
        ' which adds a third person with age 5.
        Assert.Empty(Import("Header" & vbLf & "<O_Position><O_Path>Person</O_Path><O_Key>Miller</O_Key><O_Text><O_Name>name</O_Name>Anne Miller</O_Text>" &
                            "<O_Position><O_Path>.children</O_Path><O_Key>Tom</O_Key><O_Text><O_Name>name</O_Name>Thomas</O_Text></O_Position>" &
                            "<O_Position><O_Path>Person</O_Path><O_Key>Smith</O_Key><O_Text><O_Name>age</O_Name>38</O_Text></O_Position>" &
                            "<O_Key>Jones</O_Key><O_Text><O_Name>age</O_Name>5</O_Text></O_Position>"))
        Dim persons = setup.Data.Element("Person").Elements("instance").ToList()
        Assert.Equal("Anne Miller", persons(0).Element("name").Value)
        Assert.Equal("Thomas", persons(0).Element("children").Element("instance").Element("name").Value)
        Assert.Equal("38", persons(1).Element("age").Value)
        Assert.Equal("Jones", persons(2).Attribute("key").Value)
        Assert.Equal("5", persons(2).Element("age").Value)
    End Sub

    <Fact>
    Public Sub ImportSkipsOUnderscoreOutsideTags()
        ' In "TO_DO" the "O_" follows a "T" and not a "<", so FindOperation skips it and goes on
        ' to the real tags.
        Assert.Empty(Import("TO_DO: <O_Position><O_Path>Person</O_Path><O_Key>Smith</O_Key><O_Text><O_Name>age</O_Name>38</O_Text></O_Position>"))
        Assert.Equal("38", setup.Data.Element("Person").Elements("instance")(1).Element("age").Value)
    End Sub

    <Fact>
    Public Sub ImportMistakesShowMessages()
        ' Without an open position pos_begin is zero, so Key and Text tags are refused with a
        ' message each.
        Assert.Equal({"Sequence error: Key found before position"}, Import("<O_Key>Smith</O_Key>"))
        Assert.Equal({"Sequence error: Text found before position"}, Import("<O_Text><O_Name>age</O_Name>1</O_Text>"))
        ' The character just past the found <O_Text> is the "<" of <O_Name>, so the message quotes
        ' that single character.
        Assert.Equal({"Missing </O_Text> after '<'"}, Import("<O_Position><O_Path>Person</O_Path><O_Key>Smith</O_Key><O_Text><O_Name>age</O_Name>38"))
    End Sub
End Class
