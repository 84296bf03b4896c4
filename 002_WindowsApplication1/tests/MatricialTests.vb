Imports System.IO
Imports Xunit

''' <summary>Matricial.exe as 001 starts it: one run prints the next pending cheque and ends.</summary>
Public Class MatricialTests
    Private Shared ReadOnly Folder As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
    ''' <summary>
    ''' The database is the one named on the first line of ConfiguracionVBnet.txt.
    ''' </summary>
    Private Shared ReadOnly Database As String = ConnectionString(Path.Combine(Folder, "ConfiguracionVBnet.txt"))

    ''' <summary>
    ''' Adds a pending row (status 0) for user 6, with fixed positions, date and words, so pages
    ''' differ only by amount and payee.
    ''' </summary>
    Private Shared Sub AddPending(nroHoja As Integer, contador As Integer, monto As String, beneficiario As String)
        Query(Database, "INSERT INTO POSICIONIMPRESION (UsuId, NroHoja, Contador, startXT, startYT, startX2T, startY2T, startX3T, startY3T, startX4T, startY4T, startX7T, startY7T, startX5T, startY5T, startX6T, startY6T, txtInput, txtInput21, txtInput22, txtInput23, txtInput4, txtInput3, txtInput31, status) " &
                        "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17, @p18, @p19, @p20, @p21, @p22, @p23, @p24)",
              6, nroHoja, contador, 165, 1, 126, 12, 138, 12, 157, 12, 73, 22, 73, 28, 40, 34,
              monto.PadLeft(20), 15, 12, 26, beneficiario, "Mil y 00/100 soles", "segunda linea", 0)
    End Sub

    <Fact>
    Public Sub EachRunPrintsTheNextPendingChequeOnItsOwnPage()
        ' Clearing user 6 first leaves exactly the two rows added below as pending.
        Query(Database, "DELETE FROM POSICIONIMPRESION WHERE UsuId = @p0", 6)
        ' Sheet 2 is inserted before sheet 1, so the order of printing cannot come from the order
        ' of insertion.
        AddPending(2, 1, "80.00", "Luis Quispe")
        AddPending(1, 2, "250.50", "Ana Soto")
        Dim before = PdfFiles()

        Run(Path.Combine(Folder, "Matricial.exe"), "")
        ' After one run, sheet 1 (second in DESC order) is printed and sheet 2 is still pending.
        Assert.Equal({0, 1}, Query(Database, "SELECT status FROM POSICIONIMPRESION WHERE UsuId = @p0 ORDER BY NroHoja DESC", 6).Select(Function(row) row(0)))
        Run(Path.Combine(Folder, "Matricial.exe"), "")
        ' Nothing is pending now, so a third run prints no page.
        Run(Path.Combine(Folder, "Matricial.exe"), "")

        ' Asking for three pages makes the wait run to its 30-second deadline, so a page from the
        ' third run would be caught; exactly two must appear.
        Dim pages = NewPdfTexts(before, 3)
        Assert.Equal(2, pages.Count)
        Assert.Contains("250.50", pages(0))
        Assert.Contains("Ana Soto", pages(0))
        Assert.DoesNotContain("Luis Quispe", pages(0))
        Assert.Contains("80.00", pages(1))
        Assert.Contains("Luis Quispe", pages(1))
        For Each field In {"15", "12", "26", "Mil y 00/100 soles", "segunda linea"}
            Assert.Contains(field, pages(1))
        Next
        Assert.All(Query(Database, "SELECT status FROM POSICIONIMPRESION WHERE UsuId = @p0", 6), Sub(row) Assert.Equal(1, row(0)))
    End Sub
End Class
