' Prints one pending record per run as text fields placed in millimetres on a single page, and can
' preview the same layout on screen. On load, the connection string comes from the first line of a
' text file and the connection opens. Then imprimir reads the lowest pending row of
' POSICIONIMPRESION by NroHoja and Contador and registers one PrintPage handler per field through
' DatosParaImprimir and PrintText. It prints one page and marks that row printed with UpdateRecord
' before the program ends. AddRecord fills the same table from a semicolon-separated file,
' shifting Y positions per sheet, and MostrarPictureBox draws the same seven fields from the text
' boxes onto a shared bitmap. Positions are converted by MmToPixels to 1/96-inch units for both
' the screen and the printer.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Public Class Form1

    ''' <summary>
    ''' Wrap width of every field's layout rectangle, passed to MeasureString: 240 mm is 907.09
    ''' units, so a longer line wraps and measures taller.
    ''' </summary>
    Private Const pageWidthMm As Single = 240 ' Ancho de la página en milímetros
    ''' <summary>
    ''' Height added to each field's own start Y to get its bottom limit, not a fixed page edge: for
    ''' startY 10 mm the limit is MmToPixels(86), about 325.04 units.
    ''' </summary>
    Private Const pageHeightMm As Single = 76 ' Altura de la página en milímetros
    ''' <summary>
    ''' Divides 96 units per inch by 25.4 mm per inch, giving 3.7795 units per mm; for example 20 mm
    ''' becomes 75.59 units.
    ''' </summary>
    Private Function MmToPixels(ByVal mm As Single) As Single
        Return mm * 3.7795275591
    End Function
    ''' <summary>
    ''' Every preview draws its fields on this same bitmap, which MostrarPictureBox clears first.
    ''' </summary>
    Private bmp As New Bitmap(803, 287)
    ''' <summary>
    ''' Shared print job. PrintText adds one PrintPage handler per field and none is removed, so a
    ''' Print call draws every field added since the form was created, all on one page since
    ''' HasMorePages is never set.
    ''' </summary>
    Private printDoc As New PrintDocument()

    Private pulso As Integer = 0
    Private hojaXY As String
    ''' <summary>
    ''' NroHoja and Contador of the row last read by imprimir, used as the key when UpdateRecord
    ''' marks that row printed.
    ''' </summary>
    Private NroHojaX As Integer = 0
    Private ContadorX As Integer = 0

    ''' <summary>
    ''' Texts of the current row, set by imprimir before it calls DatosParaImprimir, which reads
    ''' them from here instead of taking them as arguments.
    ''' </summary>
    Private monto As String
    Private dia As String
    Private mes As String
    Private anhio As String
    Private beneficiario As String
    Private montoText1 As String
    Private montoText2 As String

    ''' <summary>
    ''' Replaced in Form1_Load by the text after the colon on the first line of
    ''' ConfiguracionVBnet.txt, before ConexionBD opens the connection.
    ''' </summary>
    Dim connectionString As String = "Server=dbserver.example;Database=EXPERT;User Id=DB_USER_PLACEHOLDER;Password=DB_PASSWORD_PLACEHOLDER;"
    ''' <summary>
    ''' Opened once by ConexionBD and shared by imprimir, UpdateRecord and AddRecord; it stays open
    ''' for the life of the program.
    ''' </summary>
    Dim connection As SqlConnection
    ''' <summary>
    ''' Draws one field onto bmp line by line: the text is split on Environment.NewLine, each line
    ''' is measured wrapped to 240 mm, and drawing stops at the first line whose bottom would pass
    ''' startY plus 76 mm. Each next line starts below the previous line's measured height plus the
    ''' spacing; with startY 10, spacing 5 and a 20-unit-high line, lines start at 37.80 and 76.70.
    ''' </summary>
    Private Sub DrawTextInPictureBox(ByVal text As String, ByVal startX As Single, ByVal startY As Single, ByVal fontName As String, ByVal fontSize As Single, ByVal lineSpacingMm As Single)

        Using g As Graphics = Graphics.FromImage(bmp)
            ' Crear una fuente con el nombre y tamaño especificados
            Dim font As New Font(fontName, fontSize)
            ' Crear un objeto SolidBrush para establecer el color del texto
            Dim brush As New SolidBrush(Color.Black)
            ' Crear un objeto RectangleF para especificar la posición de partida del texto y los límites de la página
            Dim layoutRectangle As New RectangleF(MmToPixels(startX), MmToPixels(startY), MmToPixels(pageWidthMm), MmToPixels(pageHeightMm))
            'Crear un objeto StringFormat para especificar el alineado del texto
            Dim stringFormat As New StringFormat()
            stringFormat.LineAlignment = StringAlignment.Near
            stringFormat.Alignment = StringAlignment.Near

            ' Dividir el texto en líneas
            Dim lines() As String = text.Split({Environment.NewLine}, StringSplitOptions.None)

            ' Variables para el control de la posición vertical y el espacio entre líneas
            Dim currentY As Single = MmToPixels(startY)
            Dim lineSpacing As Single = MmToPixels(lineSpacingMm)

            For Each line As String In lines
                ' Verificar si la cadena de texto cabe en el área de impresión
                Dim textSize As SizeF = g.MeasureString(line, font, CInt(layoutRectangle.Width), stringFormat)
                ' Lines that do not fit are dropped, not shrunk; an empty text still gives one
                ' empty line, which is measured and drawn.
                If currentY + textSize.Height > layoutRectangle.Bottom Then
                    ' La línea no cabe, salir del bucle
                    Exit For
                End If

                ' Dibujar el texto en el Bitmap
                g.DrawString(line, font, brush, New RectangleF(layoutRectangle.X, currentY, layoutRectangle.Width, textSize.Height), stringFormat)

                ' Actualizar la posición vertical para la siguiente línea
                currentY += textSize.Height + lineSpacing
            Next
            ' Font, brush and format are created per call, so they are disposed here; Using
            ' disposes the Graphics, and the drawing stays in bmp.
            font.Dispose()
            brush.Dispose()
            stringFormat.Dispose()
        End Using

        ' Asignar el Bitmap como imagen de PictureBox
        PictureBox1.Image = bmp
    End Sub

    ''' <summary>
    ''' Reads the fourteen coordinates, in millimetres, from the text boxes and redraws the preview.
    ''' CInt rounds decimals to whole millimetres and throws on empty or non-numeric text, in which
    ''' case the preview is not redrawn.
    ''' </summary>
    Private Sub btnDrawText_Click(sender As Object, e As EventArgs) Handles btnDrawText.Click


        Dim startX As Integer = CInt(startXT.Text)
        Dim startY As Integer = CInt(startYT.Text)

        Dim startX2 As Integer = CInt(startX2T.Text)
        Dim startY2 As Integer = CInt(startY2T.Text)
        Dim startX3 As Integer = CInt(startX3T.Text)
        Dim startY3 As Integer = CInt(startY3T.Text)
        Dim startX4 As Integer = CInt(startX4T.Text)
        Dim startY4 As Integer = CInt(startY4T.Text)
        Dim startX7 As Integer = CInt(startX7T.Text)
        Dim startY7 As Integer = CInt(startY7T.Text)
        Dim startX5 As Integer = CInt(startX5T.Text)
        Dim startY5 As Integer = CInt(startY5T.Text)
        Dim startX6 As Integer = CInt(startX6T.Text)
        Dim startY6 As Integer = CInt(startY6T.Text)

        ' Pairs go in the order 1, 2, 3, 4, 7, 5, 6, which MostrarPictureBox matches to txtInput,
        ' txtInput21, txtInput22, txtInput23, txtInput4, txtInput3 and txtInput31.
        MostrarPictureBox(startX, startY, startX2, startY2, startX3, startY3, startX4, startY4, startX7, startY7, startX5, startY5, startX6, startY6)
    End Sub

    ''' <summary>
    ''' Handles at most one row per call: TOP (1) with status = 0 picks the lowest pending NroHoja,
    ''' then Contador, so successive runs work through the sheets in order.
    ''' </summary>
    Public Sub imprimir()

        Dim StartConsulta As String = "SELECT TOP (1) UsuId, NroHoja, Contador, startXT, startYT, startX2T, startY2T, startX3T, startY3T, startX4T, startY4T, startX7T, startY7T, startX5T, startY5T, startX6T, startY6T, txtInput, txtInput21, txtInput22, txtInput23, txtInput4, txtInput3, txtInput31, status FROM POSICIONIMPRESION where status = 0 ORDER BY NroHoja, Contador"
        Dim cmd As New SqlCommand(StartConsulta, connection)
        Dim reader = cmd.ExecuteReader()
        ' HasRows is kept before reading, since after the loop it is the only sign that a row was
        ' found.
        Dim pendiente As Boolean = reader.HasRows

        While reader.Read()
            ' Acceder a las columnas por su nombre
            ContadorX = reader("Contador")
            Dim startXT As Integer = reader("startXT")
            Dim startYT As Integer = reader("startYT")
            Dim startX2T As Integer = reader("startX2T")
            Dim startY2T As Integer = reader("startY2T")
            Dim startX3T As Integer = reader("startX3T")
            Dim startY3T As Integer = reader("startY3T")
            Dim startX4T As Integer = reader("startX4T")
            Dim startY4T As Integer = reader("startY4T")
            Dim startX7T As Integer = reader("startX7T")
            Dim startY7T As Integer = reader("startY7T")
            Dim startX5T As Integer = reader("startX5T")
            Dim startY5T As Integer = reader("startY5T")
            Dim startX6T As Integer = reader("startX6T")
            Dim startY6T As Integer = reader("startY6T")

            monto = ""
            dia = ""
            mes = ""
            anhio = ""
            beneficiario = ""
            montoText1 = ""
            montoText2 = ""

            ' ToString turns a NULL text column into an empty string, which prints nothing.
            monto = reader("txtInput").ToString()
            dia = reader("txtInput21").ToString()
            mes = reader("txtInput22").ToString()
            anhio = reader("txtInput23").ToString()
            beneficiario = reader("txtInput4").ToString()
            montoText1 = reader("txtInput3").ToString()
            montoText2 = reader("txtInput31").ToString()

            ' Only registers the field handlers; nothing reaches the printer until printDoc.Print
            ' after the loop.
            DatosParaImprimir(startXT, startYT, startX2T, startY2T, startX3T, startY3T, startX4T, startY4T, startX7T, startY7T, startX5T, startY5T, startX6T, startY6T)

            NroHojaX = reader("NroHoja")

        End While
        ' The open reader holds the shared connection, so it must be closed before UpdateRecord
        ' can run its command.
        reader.Close()
        ' Without a pending row there is no page to print and no row to mark printed.
        If Not pendiente Then Return

        printDoc.PrinterSettings.Copies = 1
        printDoc.Print()
        ' The row is marked only after Print returns; if Print throws, the row stays pending and
        ' the next run picks it again.
        UpdateRecord(NroHojaX, ContadorX)

    End Sub
    ''' <summary>
    ''' Sets status 1 on the row keyed by NroHoja and Contador with UsuId 6, so the next SELECT with
    ''' status = 0 skips it. Errors are shown and swallowed, leaving the row pending, so the next
    ''' run prints it again.
    ''' </summary>
    Sub UpdateRecord(NroHoja As Integer, Contador As Integer)
        Dim query As String = "UPDATE POSICIONIMPRESION SET status = 1 WHERE UsuId = 6 and NroHoja = @NroHoja and Contador = @Contador"
        Dim cmd As New SqlCommand(query, connection)
        Try

            cmd.Parameters.AddWithValue("@NroHoja", NroHoja)
            cmd.Parameters.AddWithValue("@Contador", Contador)
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Prints nothing itself: it adds a PrintPage handler that captures the text, position, font
    ''' and spacing, and draws this field when printDoc.Print runs. The drawing follows
    ''' DrawTextInPictureBox, with the same 240 mm wrap and 76 mm limit below startY, so the printed
    ''' page matches the preview.
    ''' </summary>
    Private Sub PrintText(ByVal text As String, ByVal startX As Single, ByVal startY As Single, ByVal fontName As String, ByVal fontSize As Single, ByVal lineSpacingMm As Single)
        AddHandler printDoc.PrintPage, Sub(sender, e)
                                           ' MmToPixels counts 96 units to the inch, as on screen, but a printer page counts
                                           ' in 1/100 inch (Display), so the page is set to 1/96 inch.
                                           e.Graphics.PageUnit = GraphicsUnit.Inch
                                           ' Example: startX 20 mm is 75.59 units, 75.59/96 is
                                           ' 0.787 inch, which is 20 mm on paper. Font(String,
                                           ' Single) sizes in points, so font height is not
                                           ' affected by this scale.
                                           e.Graphics.PageScale = 1 / 96.0F
                                           ' Crear una fuente con el nombre y tamaño especificados
                                           Dim font As New Font(fontName, fontSize)
                                           ' Crear un objeto SolidBrush para establecer el color del texto
                                           Dim brush As New SolidBrush(Color.Black)
                                           ' Crear un objeto RectangleF para especificar la posición de partida del texto y los límites de la página
                                           Dim layoutRectangle As New RectangleF(MmToPixels(startX), MmToPixels(startY), MmToPixels(pageWidthMm), MmToPixels(pageHeightMm))
                                           'Crear un objeto StringFormat para especificar el alineado del texto
                                           Dim stringFormat As New StringFormat()
                                           stringFormat.LineAlignment = StringAlignment.Near
                                           stringFormat.Alignment = StringAlignment.Near
                                           ' Under Mono, libgdiplus puts the clip of a layout rectangle in the wrong place on a
                                           ' printer page and the text is lost. The rectangle is already the measured size of
                                           ' the text, so drawing it unclipped gives the same page.
                                           stringFormat.FormatFlags = StringFormatFlags.NoClip

                                           ' Dividir el texto en líneas
                                           Dim lines() As String = text.Split({Environment.NewLine}, StringSplitOptions.None)

                                           ' Variables para el control de la posición vertical y el espacio entre líneas
                                           Dim currentY As Single = MmToPixels(startY)
                                           ' Spacing 5 mm is 18.90 units, which is again 5 mm on
                                           ' paper at this page scale.
                                           Dim lineSpacing As Single = MmToPixels(lineSpacingMm)

                                           For Each line As String In lines
                                               ' Verificar si la cadena de texto cabe en el área de impresión
                                               Dim textSize As SizeF = e.Graphics.MeasureString(line, font, CInt(layoutRectangle.Width), stringFormat)
                                               ' Return ends only this field's handler; the
                                               ' handlers for the other fields still run on the
                                               ' same page.
                                               If currentY + textSize.Height > layoutRectangle.Bottom Then
                                                   ' La línea no cabe, salir del bucle
                                                   Return
                                               End If

                                               ' Dibujar el texto en la página
                                               e.Graphics.DrawString(line, font, brush, New RectangleF(layoutRectangle.X, currentY, layoutRectangle.Width, textSize.Height), stringFormat)

                                               ' Actualizar la posición vertical para la siguiente línea
                                               currentY += textSize.Height + lineSpacing
                                           Next
                                       End Sub
    End Sub
    ''' <summary>
    ''' Parameters are untyped and convert to Single on assignment. The bitmap is cleared first so
    ''' fields from an earlier preview do not remain; the amount is drawn at 13 points and the other
    ''' six fields at 10, all with 5 mm spacing.
    ''' </summary>
    Public Sub MostrarPictureBox(ByVal startXP, ByVal startYP, ByVal startX2P, ByVal startY2P, ByVal startX3P, ByVal startY3P, ByVal startX4P, ByVal startY4P, ByVal startX7P, ByVal startY7P, ByVal startX5P, ByVal startY5P, ByVal startX6P, ByVal startY6P)

        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.Transparent)
        End Using
        Dim text As String = Me.txtInput.Text
        Dim startX As Single = startXP
        Dim startY As Single = startYP
        Dim fontName As String = "Arial"
        Dim fontSize As Single = 13
        Dim lineSpacingMm As Single = 5
        DrawTextInPictureBox(text, startX, startY, fontName, fontSize, lineSpacingMm)

        Dim text2 As String = Me.txtInput21.Text
        Dim startX2 As Single = startX2P
        Dim startY2 As Single = startY2P
        Dim fontName2 As String = "Arial"
        Dim fontSize2 As Single = 10
        Dim lineSpacingMm2 As Single = 5
        DrawTextInPictureBox(text2, startX2, startY2, fontName2, fontSize2, lineSpacingMm2)

        Dim text3 As String = Me.txtInput22.Text
        Dim startX3 As Single = startX3P
        Dim startY3 As Single = startY3P
        Dim fontName3 As String = "Arial"
        Dim fontSize3 As Single = 10
        Dim lineSpacingMm3 As Single = 5
        DrawTextInPictureBox(text3, startX3, startY3, fontName3, fontSize3, lineSpacingMm3)

        Dim text4 As String = Me.txtInput23.Text
        Dim startX4 As Single = startX4P
        Dim startY4 As Single = startY4P
        Dim fontName4 As String = "Arial"
        Dim fontSize4 As Single = 10
        Dim lineSpacingMm4 As Single = 5
        DrawTextInPictureBox(text4, startX4, startY4, fontName4, fontSize4, lineSpacingMm4)

        ' Pair 7 goes with txtInput4, as in imprimir, where startX7T and startY7T carry
        ' beneficiario from the txtInput4 column.
        Dim text7 As String = Me.txtInput4.Text
        Dim startX7 As Single = startX7P
        Dim startY7 As Single = startY7P
        Dim fontName7 As String = "Arial"
        Dim fontSize7 As Single = 10
        Dim lineSpacingMm7 As Single = 5
        DrawTextInPictureBox(text7, startX7, startY7, fontName7, fontSize7, lineSpacingMm7)

        Dim text5 As String = Me.txtInput3.Text
        Dim startX5 As Single = startX5P
        Dim startY5 As Single = startY5P
        Dim fontName5 As String = "Arial"
        Dim fontSize5 As Single = 10
        Dim lineSpacingMm5 As Single = 5
        DrawTextInPictureBox(text5, startX5, startY5, fontName5, fontSize5, lineSpacingMm5)


        Dim text6 As String = Me.txtInput31.Text
        Dim startX6 As Single = startX6P
        Dim startY6 As Single = startY6P
        Dim fontName6 As String = "Arial"
        Dim fontSize6 As Single = 10
        Dim lineSpacingMm6 As Single = 5
        DrawTextInPictureBox(text6, startX6, startY6, fontName6, fontSize6, lineSpacingMm6)

    End Sub
    ''' <summary>
    ''' Same layout as MostrarPictureBox, but it takes the texts from the fields set by imprimir and
    ''' registers print handlers through PrintText instead of drawing. Each call adds seven more
    ''' handlers to printDoc.
    ''' </summary>
    Public Sub DatosParaImprimir(ByVal startXP, ByVal startYP, ByVal startX2P, ByVal startY2P, ByVal startX3P, ByVal startY3P, ByVal startX4P, ByVal startY4P, ByVal startX7P, ByVal startY7P, ByVal startX5P, ByVal startY5P, ByVal startX6P, ByVal startY6P)

        Dim startX As Single = startXP
        Dim startY As Single = startYP
        Dim fontName As String = "Arial"
        Dim fontSize As Single = 13
        Dim lineSpacingMm As Single = 5
        Dim text As String = monto
        PrintText(text, startX, startY, fontName, fontSize, lineSpacingMm)

        Dim startX2 As Single = startX2P
        Dim startY2 As Single = startY2P
        Dim fontName2 As String = "Arial"
        Dim fontSize2 As Single = 10
        Dim lineSpacingMm2 As Single = 5
        Dim text2 As String = dia
        PrintText(text2, startX2, startY2, fontName2, fontSize2, lineSpacingMm2)

        Dim startX3 As Single = startX3P
        Dim startY3 As Single = startY3P
        Dim fontName3 As String = "Arial"
        Dim fontSize3 As Single = 10
        Dim lineSpacingMm3 As Single = 5
        Dim text3 As String = mes
        PrintText(text3, startX3, startY3, fontName3, fontSize3, lineSpacingMm3)

        Dim startX4 As Single = startX4P
        Dim startY4 As Single = startY4P
        Dim fontName4 As String = "Arial"
        Dim fontSize4 As Single = 10
        Dim lineSpacingMm4 As Single = 5
        Dim text4 As String = anhio
        PrintText(text4, startX4, startY4, fontName4, fontSize4, lineSpacingMm4)

        Dim text7 As String = beneficiario
        Dim startX7 As Single = startX7P
        Dim startY7 As Single = startY7P
        Dim fontName7 As String = "Arial"
        Dim fontSize7 As Single = 10
        Dim lineSpacingMm7 As Single = 5
        PrintText(text7, startX7, startY7, fontName7, fontSize7, lineSpacingMm7)

        Dim text5 As String = montoText1
        Dim startX5 As Single = startX5P
        Dim startY5 As Single = startY5P
        Dim fontName5 As String = "Arial"
        Dim fontSize5 As Single = 10
        Dim lineSpacingMm5 As Single = 5
        PrintText(text5, startX5, startY5, fontName5, fontSize5, lineSpacingMm5)

        Dim text6 As String = montoText2
        Dim startX6 As Single = startX6P
        Dim startY6 As Single = startY6P
        Dim fontName6 As String = "Arial"
        Dim fontSize6 As Single = 10
        Dim lineSpacingMm6 As Single = 5
        PrintText(text6, startX6, startY6, fontName6, fontSize6, lineSpacingMm6)

    End Sub


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The configuration file is read from the executable's folder; if it is missing,
        ' ReadAllLines throws and the load fails.
        Dim rutaBase As String = My.Application.Info.DirectoryPath
        Dim myFilePath As String = System.IO.Path.Combine(rutaBase, "ConfiguracionVBnet.txt")

        Dim cont As Integer = 0

        ' Line 1 holds the connection string after its colon, as in 001's ConfiguracionVBnetCX.txt.
        For Each linea As String In File.ReadAllLines(myFilePath)
            cont = cont + 1
            ' Splitting on the colon keeps only the second piece: "CX:Server=s;Database=d" gives
            ' "Server=s;Database=d". A line with no colon throws, and text after a second colon is
            ' dropped.
            If cont = 1 Then connectionString = linea.Split(":")(1)
        Next

        ' imprimir needs the connection opened here. A failed open is reported and ends the program.
        ConexionBD()
        ' Runs once per launch and End follows, so each start of the program prints at most one
        ' pending row.
        imprimir()

        End
    End Sub

    ''' <summary>
    ''' On failure the exception is shown and End stops the program, so when this returns the
    ''' connection is open.
    ''' </summary>
    Public Sub ConexionBD()
        Try

            connection = New SqlConnection(connectionString)
            connection.Open()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Loads each line of cheques.txt as a row of POSICIONIMPRESION. All rows get the given
    ''' coordinates, with Y shifted per sheet. Fields by index: 0 counter; 1 to 3 day, month and
    ''' year as numbers; 7 amount; 8 beneficiary; 9 amount in words. The stored NroHoja is the sheet
    ''' count taken from the file.
    ''' </summary>
    Public Sub AddRecord(ByVal UsuId As String, ByVal NroHoja As String, Contador As String, ByVal startXT As String, ByVal startYT As String, ByVal startX2T As String, ByVal startY2T As String, ByVal startX3T As String, ByVal startY3T As String, ByVal startX4T As String, ByVal startY4T As String, ByVal startX7T As String, ByVal startY7T As String, ByVal startX5T As String, ByVal startY5T As String, ByVal startX6T As String, ByVal startY6T As String)

        Dim query As String = "INSERT INTO POSICIONIMPRESION (UsuId, NroHoja, Contador, startXT, startYT, startX2T, startY2T, startX3T, startY3T, startX4T, startY4T, startX7T, startY7T, startX5T, startY5T, startX6T, startY6T, txtInput, txtInput21, txtInput22, txtInput23, txtInput4, txtInput3, txtInput31) VALUES (@UsuId, @NroHoja, @Contador, @startXT, @startYT, @startX2T, @startY2T, @startX3T, @startY3T, @startX4T, @startY4T, @startX7T, @startY7T, @startX5T, @startY5T, @startX6T, @startY6T,@txtInput, @txtInput21, @txtInput22, @txtInput23, @txtInput4, @txtInput3, @txtInput31)"

        Dim rutaCheque As String = "C:\Starsoft\Millenium\Formato\Cheque\"
        Dim rutaArchivo As String = System.IO.Path.Combine(rutaCheque, "cheques.txt")
        Dim campos() As String
        Dim interlineado As Integer = 0
        Dim hoja As Integer = 0
        Dim longitud As Integer = 0
        Dim TextoCortado1 As String
        Dim TextoCortado2 As String
        For Each line In File.ReadAllLines(rutaArchivo)
            ' A line with fewer than ten pieces throws inside the Try below, where it is reported
            ' and skipped.
            campos = line.Split(";")
            ' A counter of 1 starts a new sheet. interlineado is 0 on the first sheet and grows by 1
            ' on each later one. For example, on the third sheet a Y of 12 is stored as 14 mm. Lines
            ' before the first counter 1 get hoja 0.
            If Val(campos(0)) = 1 Then
                hoja = hoja + 1

                If hoja = 1 Then
                    interlineado = 0
                Else
                    interlineado = interlineado + 1
                End If

            End If
            Try
                Dim TextoSum As String

                ' An amount in words longer than 80 characters is split over two print lines: 95
                ' trimmed characters give 80 in txtInput3 and 15 in txtInput31, while exactly 80
                ' stays whole with an empty second part.
                If Len(campos(9).Trim) < 81 Then
                    longitud = Len(campos(9).Trim)
                    TextoSum = campos(9).Trim
                    TextoCortado1 = TextoSum.Substring(0, longitud)
                    TextoCortado2 = ""

                Else
                    TextoSum = campos(9).Trim
                    TextoCortado1 = TextoSum.Substring(0, 80)
                    TextoCortado2 = TextoSum.Substring(80)

                End If

                ' A new command is made for each line; an error on one line is shown and the loop
                ' goes on, so the load can be partial.
                Dim command As New SqlCommand(query, connection)
                ' Val reads the leading number and gives 0 for non-numeric text, so a bad
                ' coordinate is stored as 0 instead of failing.
                command.Parameters.AddWithValue("@UsuId", Val(UsuId))
                command.Parameters.AddWithValue("@NroHoja", hoja)
                command.Parameters.AddWithValue("@Contador", Val(campos(0)))
                command.Parameters.AddWithValue("@startXT", Val(startXT))
                ' Only Y values get interlineado; X values are stored as entered.
                command.Parameters.AddWithValue("@startYT", Val(startYT) + interlineado)
                command.Parameters.AddWithValue("@startX2T", Val(startX2T))
                command.Parameters.AddWithValue("@startY2T", Val(startY2T) + interlineado)
                command.Parameters.AddWithValue("@startX3T", Val(startX3T))
                command.Parameters.AddWithValue("@startY3T", Val(startY3T) + interlineado)
                command.Parameters.AddWithValue("@startX4T", Val(startX4T))
                command.Parameters.AddWithValue("@startY4T", Val(startY4T) + interlineado)
                command.Parameters.AddWithValue("@startX7T", Val(startX7T))
                command.Parameters.AddWithValue("@startY7T", Val(startY7T) + interlineado)
                command.Parameters.AddWithValue("@startX5T", Val(startX5T))
                command.Parameters.AddWithValue("@startY5T", Val(startY5T) + interlineado)
                command.Parameters.AddWithValue("@startX6T", Val(startX6T))
                command.Parameters.AddWithValue("@startY6T", Val(startY6T) + interlineado)

                command.Parameters.AddWithValue("@txtInput", campos(7))
                command.Parameters.AddWithValue("@txtInput21", Val(campos(1)))
                command.Parameters.AddWithValue("@txtInput22", Val(campos(2)))
                command.Parameters.AddWithValue("@txtInput23", Val(campos(3)))
                command.Parameters.AddWithValue("@txtInput4", campos(8))
                command.Parameters.AddWithValue("@txtInput3", TextoCortado1)
                command.Parameters.AddWithValue("@txtInput31", TextoCortado2)
                command.ExecuteNonQuery()

            Catch ex As Exception

                MsgBox(ex.ToString)
            End Try

        Next
        ' Shown after the whole file is read, even if some lines failed.
        MessageBox.Show("Carga de registros terminada")
    End Sub
    ''' <summary>
    ''' Passes UsuId 6, the same UsuId UpdateRecord filters on; the numbers convert to the String
    ''' parameters.
    ''' </summary>
    Private Sub AddRecordIni_Click(sender As Object, e As EventArgs) Handles AddRecordIni.Click

        AddRecord(6, 1, 1, startXT.Text, startYT.Text, startX2T.Text, startY2T.Text, startX3T.Text, startY3T.Text, startX4T.Text, startY4T.Text, startX7T.Text, startY7T.Text, startX5T.Text, startY5T.Text, startX6T.Text, startY6T.Text)

    End Sub
End Class
