Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' What the tests of both programs share: the database behind a settings file, the PDFs that the
''' printer writes, and the program's message boxes.
''' </summary>
Module Support
    Public ReadOnly PdfFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    ''' <summary>The connection string on line 1 of a settings file, after its colon.</summary>
    Function ConnectionString(settingsFile As String) As String
        Return File.ReadAllLines(settingsFile)(0).Split(":"c)(1)
    End Function

    ''' <summary>Runs a statement whose values are @p0, @p1... and returns its rows.</summary>
    Function Query(connectionString As String, sql As String, ParamArray values() As Object) As List(Of Object())
        Dim rows As New List(Of Object())
        Using connection As New SqlConnection(connectionString), command As New SqlCommand(sql, connection)
            For i = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            connection.Open()
            Using reader = command.ExecuteReader()
                While reader.Read()
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    rows.Add(row)
                End While
            End Using
        End Using
        Return rows
    End Function

    Function PdfFiles() As String()
        Return If(Directory.Exists(PdfFolder), Directory.GetFiles(PdfFolder, "*.pdf"), New String() {})
    End Function

    ''' <summary>Waits for count PDFs besides those there before, and returns their text in print order.</summary>
    Function NewPdfTexts(before As String(), count As Integer) As List(Of String)
        Dim deadline = Date.Now.AddSeconds(30)
        Dim added As String() = {}
        Do While added.Length < count AndAlso Date.Now < deadline
            Threading.Thread.Sleep(500)
            added = PdfFiles().Except(before).OrderBy(Function(f) File.GetLastWriteTime(f)).ToArray()
        Loop
        Return added.Select(Function(f) Run("pdftotext", "-layout """ & f & """ -")).ToList()
    End Function

    ''' <summary>Runs a program to its end, or for a minute at most, and returns what it wrote.</summary>
    Function Run(program As String, arguments As String) As String
        Using process = Diagnostics.Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            If Not process.WaitForExit(60000) Then process.Kill()
            Return process.StandardOutput.ReadToEnd()
        End Using
    End Function

    ''' <summary>Answers each message box shown while the action runs on this thread, and returns their texts.</summary>
    Function Messages(action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                        texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                        box.Close()
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function
End Module
