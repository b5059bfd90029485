' What the tests share: a folder with an ini file, a data file and a template, and a watcher that
' closes the message boxes that a call shows.

' The engine's options and Word's active document belong to the whole process.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Setup
    Implements IDisposable

    ''' <summary>
    ''' A random folder name gives each Setup, and so each test, its own files.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Ini As String = Path.Combine(Folder, "test.ini")

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' test names the data file, template and document, german adds DSC_Language=German, and
        ' nofile points DATABASE at missing.xml, which is never created.
        File.WriteAllText(Ini, String.Join(vbLf, "[test]", "DATABASE=" & FilePath("data.xml"), "TEMPLATE=" & FilePath("template.txt"),
                                           "DOC=" & FilePath("doc.txt"), "[german]", "DATABASE=" & FilePath("data.xml"), "DSC_Language=German",
                                           "[nofile]", "DATABASE=" & FilePath("missing.xml")))
        File.WriteAllText(FilePath("template.txt"), "Header" & vbLf)
        ' This assignment goes through the Data setter, which saves the tree as data.xml.
        Data = <objectspace>
                   <Person>
                       <instance key="Miller"><name>Ann Miller</name><age>42</age><active>true</active><note>&lt;b&gt;Dear&lt;/b&gt; Ann</note>
                           <children><instance key="Tom"><name>Tom</name></instance></children>
                       </instance>
                       <instance key="Smith"><name>Bob Smith</name><age>37</age><active>0</active></instance>
                   </Person>
                   <Empty/>
               </objectspace>
    End Sub

    Public Function FilePath(ByVal name As String) As String
        Return Path.Combine(Folder, name)
    End Function

    Public Property Data As XElement
        Get
            ' Each read loads the file again, so tests see what the engine saved after the last
            ' call.
            Return XElement.Load(FilePath("data.xml"))
        End Get
        Set(ByVal value As XElement)
            value.Save(FilePath("data.xml"))
        End Set
    End Property

    ''' <summary>Runs action, closing each message box that it shows; gives the boxes' texts.</summary>
    Public Shared Function Boxes(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim running As Boolean = True
        ' A message box blocks the thread that shows it, so a second thread watches for open forms
        ' every 50 ms while action runs.
        Dim watcher As New Threading.Thread(
            Sub()
                While running
                    Try
                        ' The open forms are copied to an array first, and an
                        ' InvalidOperationException raised while forms open or close is ignored
                        ' until the next poll.
                        For Each form As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToArray()
                            If form.Visible AndAlso Not form.Disposing Then
                                SyncLock texts
                                    ' The box text is read by reflection from the form's
                                    ' non-public field msgbox_text.
                                    texts.Add(CStr(form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)))
                                End SyncLock
                                ' Invoke runs Close on the thread that owns the form, which lets
                                ' the blocked call return.
                                form.Invoke(New Action(AddressOf form.Close))
                            End If
                        Next
                    Catch ex As InvalidOperationException
                    End Try
                    Threading.Thread.Sleep(50)
                End While
            End Sub)
        watcher.Start()
        Try
            action()
        Finally
            ' The watcher is stopped and joined in Finally, so it ends even when action throws.
            running = False
            watcher.Join()
        End Try
        Return texts
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub
End Class
