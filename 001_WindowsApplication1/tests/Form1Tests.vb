Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Form1 as the program starts it: settings from ConfiguracionVBnetCX.txt beside the assembly,
''' cheques from C:\Dorrolor\Millenium\Formato\Cheque\cheques.txt, the SQL Server stand-in and
''' the installed Matricial.exe. Under MONO_IOMAP, "C:" is a link in the current directory to /;
''' a user's cheques.txt is put back after each test.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Folder is the directory of the assembly that holds Form1, so the settings file and
    ''' WindowsApplication1.exe are looked up beside the program under test.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
    Private Shared ReadOnly Settings As String = Path.Combine(Folder, "ConfiguracionVBnetCX.txt")
    ''' <summary>
    ''' The order matches both the expected values in StartReadsSettingsAndOpensInDesignMode and
    ''' columns 3 to 16 of Rows, so a position's index here is its column index minus 3.
    ''' </summary>
    Private Shared ReadOnly Positions As String() = {"startXT", "startYT", "startX2T", "startY2T", "startX3T", "startY3T", "startX4T", "startY4T", "startX7T", "startY7T", "startX5T", "startY5T", "startX6T", "startY6T"}
    ''' <summary>
    ''' Forward slashes and the "C:" link made in the constructor let this path resolve below / when
    ''' the tests run outside Windows.
    ''' </summary>
    Private Const Cheques As String = "C:/Dorrolor/Millenium/Formato/Cheque/cheques.txt"
    ''' <summary>
    ''' At 87 characters this is longer than 80, so it exercises wrapping: after recasing, "...nueve
    ''' y" ends at 74 characters and adding " 99/100" would reach 81, so the words split there.
    ''' </summary>
    Private Const Words As String = "DOS MILLONES QUINIENTOS CUARENTA Y SIETE MIL OCHOCIENTOS NOVENTA Y NUEVE Y 99/100 SOLES"
    ''' <summary>
    ''' The fields run place 1, 2, 1 on days 15, 15, 16, and the expected rows are sheet 1 places 1
    ''' and 2, then sheet 2 place 1.
    ''' </summary>
    Private Shared ReadOnly Sample As String() = {
        "1;15;12;2026;BCP;4501;191;1500.00;Juan Perez;MIL QUINIENTOS Y 00/100 SOLES",
        "2;15;12;2026;BCP;4502;191;250.50;Ana Soto;DOSCIENTOS CINCUENTA Y 50/100 SOLES",
        "1;16;12;2026;BCP;4503;191;2547899.99;Andina SAC;" & Words}

    ''' <summary>
    ''' Nothing when no cheques.txt existed before the test, which tells Dispose to delete the file
    ''' rather than restore it.
    ''' </summary>
    Private ReadOnly UserCheques As String

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor and Dispose bracket every
    ''' test; the link is made only when "C:" is missing.
    ''' </summary>
    Public Sub New()
        If Not Directory.Exists("C:") Then Run("ln", "-s / C:")
        If File.Exists(Cheques) Then UserCheques = File.ReadAllText(Cheques)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If UserCheques Is Nothing Then File.Delete(Cheques) Else File.WriteAllText(Cheques, UserCheques)
    End Sub

    Private Shared Sub WriteCheques(lines As String())
        ' The folder may not exist yet, and WriteAllLines does not create it.
        Directory.CreateDirectory(Path.GetDirectoryName(Cheques))
        File.WriteAllLines(Cheques, lines)
    End Sub

    Private Shared Function Rows() As List(Of Object())
        ' Column indices used by the tests: 0 user, 1 sheet, 2 place, 3 to 16 positions, 17
        ' amount, 18 to 20 day, month and year, 21 payee, 22 and 23 the words, 24 status.
        Return Query(ConnectionString(Settings), "SELECT UsuId, NroHoja, Contador, startXT, startYT, startX2T, startY2T, startX3T, startY3T, startX4T, startY4T, startX7T, startY7T, startX5T, startY5T, startX6T, startY6T, txtInput, txtInput21, txtInput22, txtInput23, txtInput4, txtInput3, txtInput31, status FROM POSICIONIMPRESION WHERE UsuId = @p0 ORDER BY NroHoja, Contador", 6)
    End Function

    Private Shared Function Click(form As Form, button As String) As List(Of String)
        Return Messages(Sub() CType(form.Controls(button), Button).PerformClick())
    End Function

    ''' <summary>One new page per row, in print order, each holding its text, and every row printed (status 1).</summary>
    Private Shared Sub AssertPrinted(before As String(), ParamArray texts() As String)
        ' Pages come back ordered by write time, so texts(i) must be the text of the i-th row in
        ' print order.
        Dim pages = NewPdfTexts(before, texts.Length)
        Assert.Equal(texts.Length, pages.Count)
        For i = 0 To texts.Length - 1
            Assert.Contains(texts(i), pages(i))
        Next
        Assert.All(Rows(), Sub(row) Assert.Equal(1, row(24)))
    End Sub

    ''' <summary>Runs the action with line index of the settings file replaced, then puts the file back.</summary>
    Private Shared Sub WithSettingsLine(index As Integer, line As String, action As Action)
        Dim original = File.ReadAllLines(Settings)
        ' ToArray copies the lines, so the original is still there for the Finally block to write
        ' back.
        Dim changed = original.ToArray()
        changed(index) = line
        File.WriteAllLines(Settings, changed)
        Try
            action()
        Finally
            ' This runs even when an assertion inside the action fails, so the next test reads the
            ' unchanged settings file.
            File.WriteAllLines(Settings, original)
        End Try
    End Sub

    <Fact>
    Public Sub StartReadsSettingsAndOpensInDesignMode()
        Using form As New Form1()
            ' Loading the form reads the settings; no message other than the design-mode notice
            ' may appear.
            Assert.Equal({"Modo diseño"}, Messages(Sub() form.Show()))
            Assert.True(form.Visible)
            Assert.Equal({"165", "1", "126", "12", "138", "12", "157", "12", "73", "22", "73", "28", "40", "34"},
                         Positions.Select(Function(name) form.Controls(name).Text))
        End Using
    End Sub

    <Fact>
    Public Sub AddRecordRebuildsRowsFromCheques()
        WriteCheques(Sample)
        Using form As New Form1()
            Messages(Sub() form.Show())
            ' The edited text box, not the settings value 1, is what the stored rows must carry as
            ' the first sheet's Y.
            form.Controls("startYT").Text = "5"
            Assert.Equal({"Registros insertados"}, Click(form, "AddRecordIni"))
        End Using
        Dim stored = Rows()
        Assert.Equal(3, stored.Count)
        ' The amount is padded to 20 characters, 2026 is stored as 26, the words are recased to a
        ' leading capital, and the second words column stays empty when the words fit.
        Assert.Equal(New Object() {6, 1, 1, 165, 5, 126, 12, 138, 12, 157, 12, 73, 22, 73, 28, 40, 34,
                                   "1500.00".PadLeft(20), 15, 12, 26, "Juan Perez", "Mil quinientos y 00/100 soles", "", 0}, stored(0))
        Assert.Equal(New Object() {6, 1, 2, "250.50".PadLeft(20), "Ana Soto", "Doscientos cincuenta y 50/100 soles"},
                     {stored(1)(0), stored(1)(1), stored(1)(2), stored(1)(17), stored(1)(21), stored(1)(22)})
        ' The second sheet: every Y one more, the words wrapped at a space before 80 characters.
        Assert.Equal(New Object() {6, 2, 1, 165, 6, 126, 13, 138, 13, 157, 13, 73, 23, 73, 29, 40, 35,
                                   "2547899.99".PadLeft(20), 16, 12, 26, "Andina SAC",
                                   "Dos millones quinientos cuarenta y siete mil ochocientos noventa y nueve y", "99/100 soles", 0}, stored(2))
    End Sub

    <Fact>
    Public Sub EjecutarStartsMatricialForEachRow()
        WriteCheques(Sample)
        ' Taking a snapshot first lets NewPdfTexts count only the pages this test prints.
        Dim before = PdfFiles()
        Using form As New Form1()
            Messages(Sub() form.Show())
            Click(form, "AddRecordIni")
            ' Ejecutar works from the rows AddRecordIni put in the table, so the third page is
            ' matched by the wrapped second words line.
            Assert.Equal({"Impresiones terminadas"}, Click(form, "Ejecutar"))
        End Using
        AssertPrinted(before, "Juan Perez", "Ana Soto", "99/100 soles")
    End Sub

    <Fact>
    Public Sub BatchModePrintsEveryChequeAndEnds()
        WriteCheques(Sample)
        Dim before = PdfFiles()
        ' Index 1 is the settings file's second line; the program then runs as its own process,
        ' without the form.
        WithSettingsLine(1, "Modo:Lote",
            Sub()
                Using program = Process.Start(New ProcessStartInfo(Path.Combine(Folder, "WindowsApplication1.exe")) With {.UseShellExecute = False})
                    ' "Fin de impresion" waits for a key before the program ends.
                    Do Until program.WaitForExit(1000) OrElse program.StartTime < Date.Now.AddSeconds(-60)
                        Run("xdotool", "key Return")
                    Loop
                    Dim ended = program.HasExited
                    ' HasExited is read before the kill, so the assertion still fails on a hung
                    ' program while no process is left behind.
                    If Not ended Then program.Kill()
                    Assert.True(ended)
                End Using
            End Sub)
        AssertPrinted(before, "1500.00", "250.50", "2547899.99")
    End Sub

    <Fact>
    Public Sub SettingsLineWithoutColonIsReportedAndSkipped()
        ' Index 3 is the line that supplies startX2T; the test expects only that field to stay
        ' empty while the following line still loads.
        WithSettingsLine(3, "Dia 126-12",
            Sub()
                Using form As New Form1()
                    Dim shown = Messages(Sub() form.Show())
                    Assert.Equal(2, shown.Count)
                    Assert.StartsWith("System.IndexOutOfRangeException", shown(0))
                    Assert.Equal("Modo diseño", shown(1))
                    Assert.Equal("", form.Controls("startX2T").Text)
                    Assert.Equal("138", form.Controls("startX3T").Text)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ShortChequeLineIsReportedAndSkipped()
        ' The middle line stops after five fields, short of the amount, payee and words.
        WriteCheques({Sample(0), "2;15;12;2026;BCP", Sample(2)})
        Using form As New Form1()
            Messages(Sub() form.Show())
            Dim shown = Click(form, "AddRecordIni")
            Assert.Equal(2, shown.Count)
            Assert.StartsWith("System.IndexOutOfRangeException", shown(0))
            Assert.Equal("Registros insertados", shown(1))
        End Using
        ' Only the two complete lines become rows.
        Assert.Equal({"Juan Perez", "Andina SAC"}, Rows().Select(Function(row) row(21)))
    End Sub

    <Fact>
    Public Sub UnreachableServerIsReportedAndTheWindowOpens()
        ' Port 1 on the loopback address refuses the connection, and Connect Timeout=2 keeps the
        ' failure quick.
        WithSettingsLine(0, "Conexion:Data Source=127.0.0.1,1;User Id=usuario;Password=clave;Connect Timeout=2",
            Sub()
                Using form As New Form1()
                    Dim shown = Messages(Sub() form.Show())
                    Assert.Single(shown)
                    Assert.StartsWith("System.Data.SqlClient.SqlException", shown(0))
                    Assert.True(form.Visible)
                End Using
            End Sub)
    End Sub
End Class
