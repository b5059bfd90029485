''' <summary>
''' These tests run ODatabase, ODocument, OProperty and OValue against the same per-test Setup
''' folder. Each test opens the ini section it needs on a fresh ODatabase, and Dispose closes the
''' database before the folder is deleted. The tests cover option filling, documents made from the
''' template, absolute and relative property paths, moving through a collection and reading
''' converted values, including defaults on an empty collection.
''' </summary>
Public Class ODocTests
    Implements IDisposable

    Private ReadOnly setup As New Setup
    Private ReadOnly db As New ODatabase

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Close()
        setup.Dispose()
    End Sub

    <Fact>
    Public Sub OpenFillsLanguageOnlyWhereEmpty()
        Assert.True(db.Open(setup.Ini, "test"))
        ' The test section sets no DSC_Language, so Open fills in English, while the german
        ' section's own value stays as it is.
        Assert.Equal("English", db.GetOption("DSC_Language"))
        Assert.Equal(setup.FilePath("doc.txt"), db.GetOption("DOC"))
        Assert.True(db.Close())

        Assert.True(db.Open(setup.Ini, "german"))
        Assert.Equal("German", db.GetOption("DSC_Language"))
    End Sub

    <Fact>
    Public Sub OpenWithoutDataFileShowsMessage()
        Dim opened As Boolean = True
        Dim texts = Setup.Boxes(Sub() opened = db.Open(setup.Ini, "nofile"))
        Assert.False(opened)
        Assert.Equal({"DataSource (inifile='" & setup.Ini & "', section='nofile') could not be opened"}, texts)
    End Sub

    <Fact>
    Public Sub DocumentFromTemplateIsFilledAndSaved()
        db.Open(setup.Ini, "test")
        Dim doc As New ODocument
        doc.Open(setup.Ini, "DOC", "TEMPLATE")
        ' "HEADER" replaces "Header" in the template text, so ReplaceText matches without regard
        ' to case.
        doc.ReplaceText("HEADER", "Dear Ann")
        doc.Save()
        ' The document was already saved, so closing without saving keeps "Dear Ann" in the file.
        doc.Close(False)
        Assert.Equal("Dear Ann" & Environment.NewLine, File.ReadAllText(setup.FilePath("doc.txt")))

        doc.Open(setup.Ini, "DOC")
        doc.WordGlobal_definst.Selection.SetRange(0, 0)
        Assert.True(doc.Find("Ann"))
        Assert.False(doc.Find("Ann"))
        doc.ReplaceText("Ann", "Bob")
        ' The default Close saves, so the file ends up with "Dear Bob".
        doc.Close()
        Assert.Equal("Dear Bob" & Environment.NewLine, File.ReadAllText(setup.FilePath("doc.txt")))
    End Sub

    <Fact>
    Public Sub GetPropertyOpensAbsoluteAndRelativePaths()
        db.Open(setup.Ini, "test")
        Dim persons = db.GetProperty(Nothing, "Person")
        persons.Read("Miller")
        ' Miller has one child, Tom, whether children is reached through GetProperty or through
        ' OProperty.
        Assert.Equal(1, db.GetProperty(persons, "children").Count())
        Assert.Equal("Tom", persons.OProperty("children").OValue("name").AsString())

        Dim opened As New OProperty
        Assert.True(opened.Open(persons, "children"))
        Assert.Equal(1, opened.Count())
        ' Opened from the object space with read access, Person holds both persons.
        Assert.True(opened.Open(db.dbo, "Person", odaba.AccessModes.read_access))
        Assert.Equal(2, opened.Count())
    End Sub

    <Fact>
    Public Sub GetPropertyWithEmptyPathShowsMessage()
        db.Open(setup.Ini, "test")
        Dim prop As OProperty = New OProperty
        ' An empty path gives Nothing together with a message that shows an empty name in the
        ' quotes.
        Dim texts = Setup.Boxes(Sub() prop = db.GetProperty(Nothing, ""))
        Assert.Null(prop)
        Assert.Equal({"Could not open property handle for ''"}, texts)
    End Sub

    <Fact>
    Public Sub ReadMovesThroughCollection()
        db.Open(setup.Ini, "test")
        Dim persons = db.GetProperty(Nothing, "Person")
        Dim name = persons.OValue("name")
        Assert.Equal(2, persons.Count())
        Assert.True(persons.Read("Smith"))
        Assert.Equal("Bob Smith", name.AsString())
        Assert.False(persons.Read("Nobody"))
        ' A number reads by position, so Read(0) selects the first person, Ann Miller.
        Assert.True(persons.Read(0))
        Assert.Equal("Ann Miller", name.AsString())
        Assert.True(persons.ReadNext())
        Assert.Equal("Bob Smith", name.AsString())
        Assert.False(persons.ReadNext())
        Assert.True(persons.ReadLast())
        Assert.True(persons.ReadPrevious())
        Assert.Equal("Ann Miller", name.AsString())
        Assert.False(persons.ReadPrevious())
        Assert.True(persons.ReadFirst())
        Assert.True(persons.Top())
        ' After Top no instance is selected.
        Assert.False(persons.ODABAProperty().selected())
    End Sub

    <Fact>
    Public Sub ValuesAutoSelectAndConvert()
        db.Open(setup.Ini, "test")
        Dim persons = db.GetProperty(Nothing, "Person")
        Dim value As New OValue
        value.Open(persons, "age")
        ' No Read was done, yet the value gives Miller's age, 42.
        Assert.Equal(42, value.AsInteger())
        value.Open(persons.ODABAProperty(), "active")
        Assert.True(value.AsBoolean())
        ' The note is stored as escaped markup, "<b>Dear</b> Ann", and AsPlainText gives it
        ' without the tags.
        Assert.Equal("Dear Ann", persons.OValue("note").AsPlainText())
        value.Open(persons.OProperty("name"))
        Assert.Equal("Ann Miller", value.AsString())
        persons.ReadNext()
        ' Smith's active is stored as "0", which reads as False.
        Assert.False(persons.OValue("active").AsBoolean())
    End Sub

    <Fact>
    Public Sub ValuesGiveDefaultsWhereNothingCanBeSelected()
        db.Open(setup.Ini, "test")
        Dim empty = db.GetProperty(Nothing, "Empty")
        ' The Empty collection has no instance, so each conversion gives its default: False, 0 or
        ' "".
        Assert.False(empty.OValue("active").AsBoolean())
        Assert.Equal(0, empty.OValue("age").AsInteger())
        Assert.Equal("", empty.OValue("name").AsString())
        Assert.Equal("", empty.OValue("note").AsPlainText())
    End Sub
End Class
