' Stand-in for the database engine's .NET interface (namespace odaba), which no registry serves.
' It holds only the members that odabaWordHelper calls: options come from an ini file, and a
' data source is an XML file whose collections hold <instance key="..."> elements (see README).

Namespace Global.odaba

    Public Enum ApplicationTypes
        object_application
    End Enum

    Public Enum AccessModes
        om_read
        om_write
        read_access
    End Enum

    Public Class Application
        ' The ini file's sections, and the options of this process.
        Friend Shared Sections As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        Friend Shared Options As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Reads the ini file; the entries of [section] become the options.</summary>
        Public Shared Function initialize(ByVal inifile As String, ByVal section As String, Optional ByVal type As ApplicationTypes = ApplicationTypes.object_application) As Boolean
            Dim current As Dictionary(Of String, String) = Nothing
            Sections.Clear()
            For Each line As String In File.ReadAllLines(inifile)
                line = line.Trim()
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    current = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    Sections(line.Substring(1, line.Length - 2).Trim()) = current
                ElseIf current IsNot Nothing AndAlso line.Contains("=") AndAlso Not line.StartsWith(";") Then
                    current(line.Substring(0, line.IndexOf("=")).Trim()) = line.Substring(line.IndexOf("=") + 1).Trim()
                End If
            Next
            Options = New Dictionary(Of String, String)(Entries(section), StringComparer.OrdinalIgnoreCase)
            Return True
        End Function

        Friend Shared Function Entries(ByVal section As String) As Dictionary(Of String, String)
            If Sections.ContainsKey(section) Then Return Sections(section)
            Return New Dictionary(Of String, String)
        End Function
    End Class

    Public Class [Option]
        Private ReadOnly name As String

        Public Sub New(ByVal name As String)
            Me.name = name
        End Sub

        Public Sub assign(ByVal value As String)
            Application.Options(name) = value
        End Sub

        ''' <summary>The value assigned or read from the ini section, else the environment variable, else "".</summary>
        Public Overrides Function ToString() As String
            If Application.Options.ContainsKey(name) Then Return Application.Options(name)
            Return If(Environment.GetEnvironmentVariable(name), "")
        End Function
    End Class

    Public Class DataSource
        Public objectSpace As ObjectSpace
        Public database As Database

        ''' <summary>Opens the XML file named by the section's DATABASE entry, where it exists.</summary>
        Public Function open(ByVal section As String) As Boolean
            Dim entries As Dictionary(Of String, String) = Application.Entries(section)
            If Not entries.ContainsKey("DATABASE") OrElse Not File.Exists(entries("DATABASE")) Then Return False
            database = New Database With {.file = entries("DATABASE"), .document = XDocument.Load(entries("DATABASE"))}
            objectSpace = New ObjectSpace With {.root = database.document.Root}
            Return True
        End Function

        ''' <summary>Writes the data back to its file.</summary>
        Public Function close() As Boolean
            If database IsNot Nothing Then database.document.Save(database.file)
            Return True
        End Function
    End Class

    Public Class Database
        Friend file As String
        Friend document As XDocument

        Public Function close() As Boolean
            Return True
        End Function
    End Class

    Public Class ObjectSpace
        Friend root As XElement

        Public Function isValid() As Boolean
            Return root IsNot Nothing
        End Function

        Public Function close() As Boolean
            Return True
        End Function
    End Class

    Public Class OSIString
        Friend ReadOnly text As String

        Public Sub New(ByVal text As String)
            Me.text = text
        End Sub

        Public Shared Widening Operator CType(ByVal text As String) As OSIString
            Return New OSIString(text)
        End Operator
    End Class

    Public Class Key
        Friend ReadOnly text As String

        Public Sub New(ByVal text As String)
            Me.text = text
        End Sub

        Public Shared Widening Operator CType(ByVal text As String) As Key
            Return New Key(text)
        End Operator
    End Class

    ''' <summary>The text that Value.toString gives.</summary>
    Public Class [String]
        Private ReadOnly text As String

        Public Sub New(ByVal text As String)
            Me.text = text
        End Sub

        ''' <summary>The text without markup tags.</summary>
        Public Function toPlainText() As String
            Return System.Text.RegularExpressions.Regex.Replace(text, "<[^>]*>", "")
        End Function

        Public Overrides Function ToString() As String
            Return text
        End Function

        Public Shared Widening Operator CType(ByVal value As [String]) As String
            Return value.text
        End Operator
    End Class

    ''' <summary>
    ''' A collection (instances with a key, one of them selected) or a field, opened from the object
    ''' space or from the selected instance of a parent property.
    ''' </summary>
    Public Class [Property]
        Private ReadOnly owner As XElement    ' the element that holds the collection or field
        Private ReadOnly name As String
        Private ReadOnly parent As [Property]
        Private index As Integer = -1         ' the selected instance, -1 for none

        Public Sub New(ByVal objectSpace As ObjectSpace, ByVal path As OSIString, ByVal mode As AccessModes)
            owner = objectSpace.root
            name = path.text
        End Sub

        Public Sub New(ByVal parent As [Property], ByVal path As String)
            owner = parent.instance()
            name = path
            Me.parent = parent
        End Sub

        ''' <summary>The collection or field of that name in the selected instance, or Nothing where none is selected.</summary>
        Public Function [property](ByVal path As String) As [Property]
            If instance() Is Nothing Then Return Nothing
            Return New [Property](Me, path)
        End Function

        Friend Function element() As XElement
            If owner Is Nothing Then Return Nothing
            Return owner.Element(name)
        End Function

        Private Function instances() As List(Of XElement)
            If element() Is Nothing Then Return New List(Of XElement)
            Return element().Elements("instance").ToList()
        End Function

        Friend Function instance() As XElement
            If index < 0 Then Return Nothing
            Return instances()(index)
        End Function

        Private Function [select](ByVal position As Integer) As Boolean
            index = If(position >= 0 AndAlso position < count(), position, -1)
            Return index >= 0
        End Function

        Public Function count() As Integer
            Return instances().Count
        End Function

        Public Function selected() As Boolean
            Return index >= 0
        End Function

        Public Function first(Optional ByVal read_opt As Boolean = True) As Boolean
            Return [select](0)
        End Function

        Public Function last(Optional ByVal read_opt As Boolean = True) As Boolean
            Return [select](count() - 1)
        End Function

        Public Function [next](Optional ByVal read_opt As Boolean = True) As Boolean
            Return [select](index + 1)
        End Function

        Public Function previous(Optional ByVal read_opt As Boolean = True) As Boolean
            Return [select](If(index < 0, count(), index) - 1)
        End Function

        ''' <summary>Positions before the first instance.</summary>
        Public Sub top()
            index = -1
        End Sub

        Public Function tryGet(ByVal position As Integer) As Boolean
            Return [select](position)
        End Function

        Public Function tryGet(ByVal key As Key) As Boolean
            Return locateKey(key)
        End Function

        Public Function locateKey(ByVal key As Key) As Boolean
            Return [select](instances().FindIndex(Function(i) CStr(i.Attribute("key")) = key.text))
        End Function

        ''' <summary>Selects the instance with that key, adding it where missing.</summary>
        Public Function provide(ByVal key As Key) As Boolean
            If locateKey(key) Then Return True
            If element() Is Nothing Then owner.Add(New XElement(name))
            element().Add(New XElement("instance", New XAttribute("key", key.text)))
            Return [select](count() - 1)
        End Function

        ''' <summary>Selects the first instance where none is selected.</summary>
        Public Function autoSelect() As Boolean
            Return selected() OrElse first()
        End Function

        Public Function accessKey() As String
            If instance() Is Nothing Then Return ""
            Return CStr(instance().Attribute("key"))
        End Function

        Public Function primaryKey() As String
            Return accessKey()
        End Function

        ''' <summary>The field of that name in the selected instance.</summary>
        Public Function value(ByVal name As String) As Value
            Return New Value(Me, name)
        End Function

        ''' <summary>The property's own value: for a property opened on a field, that field of the parent.</summary>
        Public Function value() As Value
            If parent IsNot Nothing Then Return parent.value(name)
            Return New Value(Me, Nothing)
        End Function
    End Class

    ''' <summary>A field, read when used from its property's selected instance.</summary>
    Public Class Value
        Private ReadOnly owner As [Property]
        Private ReadOnly name As String

        Friend Sub New(ByVal owner As [Property], ByVal name As String)
            Me.owner = owner
            Me.name = name
        End Sub

        Public Function [property]() As [Property]
            Return owner
        End Function

        Private Function field(ByVal create As Boolean) As XElement
            If name Is Nothing Then Return owner.element()
            Dim instance As XElement = owner.instance()
            If instance Is Nothing Then Return Nothing
            If create AndAlso instance.Element(name) Is Nothing Then instance.Add(New XElement(name))
            Return instance.Element(name)
        End Function

        Public Shadows Function toString() As [String]
            Dim element As XElement = field(False)
            Return New [String](If(element Is Nothing, "", element.Value))
        End Function

        Public Function toInteger() As Integer
            Dim result As Integer
            Integer.TryParse(toString(), result)
            Return result
        End Function

        Public Function toBool() As Boolean
            Dim text As String = toString()
            Return text.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse toInteger() <> 0
        End Function

        Public Function assign(ByVal text As String) As Boolean
            Dim element As XElement = field(True)
            If element Is Nothing Then Return False
            element.Value = If(text, "")
            Return True
        End Function
    End Class

End Namespace
