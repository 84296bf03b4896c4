' Loads a settings file of field positions, then rebuilds and prints a batch of check records
' through a SQL Server table. At startup the form fills its coordinate text boxes from the
' settings file and opens one shared connection. In normal mode it then deletes the previous rows
' for user 6, inserts one row per line of a check text file with vertical offsets and wrapped
' amount text, launches an external print program once per stored row, and exits. In design mode
' ("Prog") the form stays open, and its two buttons repeat the insert and print steps with
' whatever coordinates are in the text boxes. The connection field must be open before any of
' those steps run.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Data.SqlClient

Public Class Form1
#Region "variables"
    ' Define page dimensions in millimeters
    Private Const pageWidthMm As Single = 24.0F * 10
    Private Const pageHeightMm As Single = 7.6F * 10

    Dim bmp As New Bitmap(803, 287)
    Dim printDoc As New Printing.PrintDocument
    Dim pulso As Integer = 0
    Dim hojaXY As String

    Dim NroHojaX As Integer = 0
    Dim ContadorX As Integer = 0

    Dim monto As String
    Dim dia As String
    Dim mes As String
    Dim anhio As String
    Dim beneficiario As String
    Dim montoText1 As String
    Dim montoText2 As String
    ''' <summary>
    ''' Taken from the second line of the settings file; only the exact value "Prog" selects design
    ''' mode.
    ''' </summary>
    Dim ModoVentana As String
    ''' <summary>
    ''' Set to 1 only by ConexionBD in design mode; it decides whether the button handlers show
    ''' their confirmation messages.
    ''' </summary>
    Dim BanderaDisenhio As Integer

    ''' <summary>
    ''' Shared working buffer: AddRecord puts the raw amount text here, and convertirMayMin
    ''' overwrites it with the recased text that AddRecord then wraps.
    ''' </summary>
    Dim TextMontoCheque As String

    Private connectionString As String
    ''' <summary>
    ''' Opened once in ConexionBD and left open; DeleteDB, AddRecord and ImprimirDatos all run their
    ''' commands on it.
    ''' </summary>
    Dim connection As SqlConnection
#End Region


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim DirectoryPath As String = My.Application.Info.DirectoryPath
        Dim filePath As String = Path.Combine(DirectoryPath, "ConfiguracionVBnetCX.txt")
        Dim contador As Integer = 0

        ' Each line is split on ":" and only the piece at index 1 is used. A line without a colon
        ' throws inside the Try, is reported, and the loop moves on to the next line.
        For Each lineaTexto As String In File.ReadAllLines(filePath)
            Dim TextParseArray() As String = lineaTexto.Split(":")
            contador = contador + 1

            Try

                Select Case (contador)
                    Case 1
                        connectionString = TextParseArray(1)
                    Case 2
                        ModoVentana = TextParseArray(1)

                    Case 3
                        Dim Dos As String = TextParseArray(1)
                        ' Pairs are written as X-Y, e.g. "12-30" gives X 12 and Y 30.
                        Dim arrDos As String() = Dos.Split("-")

                        startXT.Text = arrDos(0)
                        startYT.Text = arrDos(1)

                    Case 4
                        Dim Tres As String = TextParseArray(1)
                        Dim arrTres As String() = Tres.Split("-")

                        startX2T.Text = arrTres(0)
                        startY2T.Text = arrTres(1)

                    Case 5
                        Dim Cuatro As String = TextParseArray(1)
                        Dim arrCuatro As String() = Cuatro.Split("-")

                        startX3T.Text = arrCuatro(0)
                        startY3T.Text = arrCuatro(1)

                    Case 6
                        Dim Cinco As String = TextParseArray(1)
                        Dim arrCinco As String() = Cinco.Split("-")

                        startX4T.Text = arrCinco(0)
                        startY4T.Text = arrCinco(1)

                    Case 7
                        Dim Siete As String = TextParseArray(1)
                        Dim arrSiete As String() = Siete.Split("-")

                        startX7T.Text = arrSiete(0)
                        startY7T.Text = arrSiete(1)

                    Case 8
                        Dim Ocho As String = TextParseArray(1)
                        Dim arrOcho As String() = Ocho.Split("-")

                        startX5T.Text = arrOcho(0)
                        startY5T.Text = arrOcho(1)

                    Case 9
                        Dim Nueve As String = TextParseArray(1)
                        Dim arrNueve As String() = Nueve.Split("-")

                        startX6T.Text = arrNueve(0)
                        startY6T.Text = arrNueve(1)

                End Select


            Catch ex As Exception
                MsgBox(ex.ToString, vbOKOnly)
            End Try
        Next

        ' Reset before ConexionBD, which may set it to 1.
        BanderaDisenhio = 0 ' cuando es 1 indica el modo disenho

        ConexionBD()
    End Sub

    ''' <summary>
    ''' Opens the shared connection and chooses the run mode. Outside design mode the steps must run
    ''' delete, insert, print, because printing reads back exactly the rows just inserted; End then
    ''' closes the whole application. Any failure, including a bad connection string, is shown and
    ''' the form stays open.
    ''' </summary>
    Sub ConexionBD()

        Try
            connection = New SqlConnection(connectionString)
            connection.Open()

            '====================================
            If ModoVentana = "Prog" Then
                BanderaDisenhio = 1
                MessageBox.Show("Modo diseño")
            Else
                DeleteDB()
                InsertarRegistros()
                ImprimirDatos()
                MessageBox.Show("Fin de impresion")
                End
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Sub DeleteDB()
        ' User id 6 is the same value InsertarRegistros stores and ImprimirDatos filters on, so
        ' this clears only this program's previous batch.
        Dim query As String = "DELETE FROM POSICIONIMPRESION WHERE  (UsuId = 6)"

        Dim cmd As New SqlCommand(query, connection)
        Try
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Reads the check file and inserts one table row per line. Coordinates arrive as text and are
    ''' converted with Val, so a non-numeric box becomes 0. The stored NroHoja and Contador come
    ''' from the file, not from the parameters of the same names.
    ''' </summary>
    Sub AddRecord(ByVal UsuId As String, ByVal NroHoja As String, ByVal Contador As String, ByVal startXT As String, ByVal startYT As String, ByVal startX2T As String, ByVal startY2T As String, ByVal startX3T As String, ByVal startY3T As String, ByVal startX4T As String, ByVal startY4T As String, ByVal startX7T As String, ByVal startY7T As String, ByVal startX5T As String, ByVal startY5T As String, ByVal startX6T As String, ByVal startY6T As String)

        Dim query As String = ("INSERT INTO POSICIONIMPRESION (UsuId, NroHoja, Contador, startXT, startYT, startX2T, startY2T, startX3T, startY3T, startX4T, startY4T, startX7T, startY7T, startX5T, startY5T, startX6T, startY6T, txtInput, txtInput21, txtInput22, txtInput23, txtInput4, txtInput3, txtInput31,status) VALUES (@UsuId, @NroHoja, @Contador, @startXT, @startYT, @startX2T, @startY2T, @startX3T, @startY3T, @startX4T, @startY4T, @startX7T, @startY7T, @startX5T, @startY5T, @startX6T, @startY6T,@txtInput, @txtInput21, @txtInput22, @txtInput23, @txtInput4, @txtInput3, @txtInput31, @status)")

        Dim linea As String
        Dim RutaCheque As String
        Dim NombreArchivo As String
        Dim filePath As String
        Dim interlineado As Integer = 0

        'Cheques cada 27 millimetro
        Dim ContCheques As Integer = 0

        RutaCheque = "C:\Dorrolor\Millenium\Formato\Cheque\"
        NombreArchivo = "cheques.txt"
        filePath = Path.Combine(RutaCheque, NombreArchivo)

        'Cheques
        For Each linea In File.ReadAllLines(filePath)
            Dim campos As String() = linea.Split(";")

            ' Only lines whose first field is 1 start a new check. The first such line gets offset
            ' 0 and each later one adds 1, so three such checks get 0, 1 and 2 added to every Y.
            ' Other lines reuse the current check number and offset. This counting happens before
            ' the Try, so it still advances when the line later fails.
            If (Val(campos(0)) = 1) Then
                ContCheques = ContCheques + 1
                If (ContCheques = 1) Then

                    interlineado = 0
                Else
                    interlineado = interlineado + 1
                End If
            End If

            Try
                Dim txtInput3 As String = ""

                Dim txtInput31 As String = ""
                ' convertirMayMin returns nothing; it writes the recased text back to
                ' TextMontoCheque, which is why that field is what gets passed to SepararTexto.
                TextMontoCheque = campos(9).Trim
                convertirMayMin(TextMontoCheque)
                SepararTexto(TextMontoCheque, txtInput3, txtInput31)
                If String.IsNullOrEmpty(txtInput3) Then
                    txtInput3 = ""
                End If
                If String.IsNullOrEmpty(txtInput31) Then
                    txtInput31 = ""
                End If

                Dim texAno As String = campos(3)
                ' Drops the first two characters, e.g. "2024" becomes "24"; a value shorter than
                ' two characters throws and the line is skipped.
                texAno = texAno.Substring(2)

                Dim textTxtInput As String = " " & campos(7).Trim
                ' Right-aligns the field to 20 characters. "1500" becomes " 1500" (length 5),
                ' contLong is 14, and the loop runs 0 To 14, adding 15 spaces. Text already 20 or
                ' more characters long with its leading space gives a negative count and is left
                ' as is.
                Dim contLong As Integer = 19 - Len(textTxtInput) 'cantidad max - longitud del texto

                For i As Integer = 0 To contLong
                    textTxtInput = " " & textTxtInput
                Next

                Dim cmd3 As New SqlCommand(query, connection)

                cmd3.Parameters.AddWithValue("@UsuId", Val(UsuId))
                cmd3.Parameters.AddWithValue("@NroHoja", ContCheques)
                cmd3.Parameters.AddWithValue("@Contador", Val(campos(0)))
                cmd3.Parameters.AddWithValue("@startXT", Val(startXT))
                cmd3.Parameters.AddWithValue("@startYT", Val(startYT) + interlineado) 'Linea
                cmd3.Parameters.AddWithValue("@startX2T", Val(startX2T))
                cmd3.Parameters.AddWithValue("@startY2T", Val(startY2T) + interlineado) 'Linea
                cmd3.Parameters.AddWithValue("@startX3T", Val(startX3T))
                cmd3.Parameters.AddWithValue("@startY3T", Val(startY3T) + interlineado)
                cmd3.Parameters.AddWithValue("@startX4T", Val(startX4T))
                cmd3.Parameters.AddWithValue("@startY4T", Val(startY4T) + interlineado)
                cmd3.Parameters.AddWithValue("@startX7T", Val(startX7T))
                cmd3.Parameters.AddWithValue("@startY7T", Val(startY7T) + interlineado) 'Linea
                cmd3.Parameters.AddWithValue("@startX5T", Val(startX5T))
                cmd3.Parameters.AddWithValue("@startY5T", Val(startY5T) + interlineado)
                cmd3.Parameters.AddWithValue("@startX6T", Val(startX6T))
                cmd3.Parameters.AddWithValue("@startY6T", Val(startY6T) + interlineado)

                cmd3.Parameters.AddWithValue("@txtInput", textTxtInput)
                cmd3.Parameters.AddWithValue("@txtInput21", Val(campos(1)))
                cmd3.Parameters.AddWithValue("@txtInput22", Val(campos(2)))
                cmd3.Parameters.AddWithValue("@txtInput23", Val(texAno))
                cmd3.Parameters.AddWithValue("@txtInput4", campos(8))
                cmd3.Parameters.AddWithValue("@txtInput3", txtInput3)
                cmd3.Parameters.AddWithValue("@txtInput31", txtInput31)
                ' New rows start with status 0.
                cmd3.Parameters.AddWithValue("@status", 0)
                cmd3.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.ToString, vbOKOnly)
            End Try

        Next

    End Sub

    ''' <summary>
    ''' Lowercases the text, capitalizes the first word and joins the rest with single spaces, e.g.
    ''' "MIL QUINIENTOS" becomes "Mil quinientos". The result goes to the TextMontoCheque field
    ''' rather than back through the argument.
    ''' </summary>
    Sub convertirMayMin(ByVal TxtOriginal As String) 'Aplica mayúscula en la primera letra de la primera palabra
        Dim convTxt As String
        Dim bandera As Integer = 0
        Dim palabras() As String = LCase(TxtOriginal).Split(" ")
        For Each palab As String In palabras
            If bandera = 0 Then
                convTxt = StrConv(palab, vbProperCase)
                bandera = 1
            Else
                convTxt = convTxt & " " & palab.Trim
            End If
        Next
        TextMontoCheque = convTxt
    End Sub
    ''' <summary>
    ''' Word wrap into at most two lines of up to 80 characters, returned through A and B. A gets
    ''' the first line that fills up, and each later full line is written to B. The last partial
    ''' line goes to A if nothing overflowed, otherwise to B only when B is still empty.
    ''' </summary>
    Sub SepararTexto(ByVal texto As String, ByRef A As String, ByRef B As String)
        Dim palabras() As String = texto.Split(" ") ' Dividir en palabras
        A = "" : B = "" ' Limpiar las variables de salida

        Dim lineaActual As String = "" ' Variable para almacenar la línea actual

        For Each palabra As String In palabras
            ' Verificar si la línea actual más la siguiente palabra no supera los 80 caracteres
            If (lineaActual & " " & palabra).Trim.Length <= 80 Then
                lineaActual &= " " & palabra ' Agregar la palabra a la línea actual
            Else
                ' Si A está vacío, asignar la línea a A
                If A = "" Then
                    A = lineaActual.Trim
                    lineaActual = palabra ' Comenzar una nueva línea con la palabra actual
                Else
                    ' Asignar la línea actual a B
                    B = lineaActual.Trim
                    lineaActual = palabra ' Comenzar una nueva línea con la palabra actual
                End If
            End If
        Next

        ' Verificar si las variables A y B están vacías
        If A = "" Then
            A = lineaActual.Trim
        ElseIf B = "" Then
            B = lineaActual.Trim

        End If
    End Sub


    Private Sub AddRecordIni_Click(sender As Object, e As EventArgs) Handles AddRecordIni.Click

        ' Uses the same delete-then-insert order as automatic mode, so the rows reflect the
        ' current text box values.
        DeleteDB()
        InsertarRegistros()
        If BanderaDisenhio = 1 Then
            MessageBox.Show("Registros insertados")

        End If
    End Sub

    ''' <summary>
    ''' Inserts the check batch under user 6 with the positions currently in the text boxes, so
    ''' edits made in design mode take effect on the next insert.
    ''' </summary>
    Sub InsertarRegistros()
        'Cheques comunes

        AddRecord(6, 1, 1, startXT.Text, startYT.Text, startX2T.Text, startY2T.Text, startX3T.Text, startY3T.Text, startX4T.Text, startY4T.Text, startX7T.Text, startY7T.Text, startX5T.Text, startY5T.Text, startX6T.Text, startY6T.Text)

    End Sub


    Private Sub Ejecutar_Click(sender As Object, e As EventArgs) Handles Ejecutar.Click
        ImprimirDatos()
        If BanderaDisenhio = 1 Then
            MessageBox.Show("Impresiones terminadas")

        End If

    End Sub

    ''' <summary>
    ''' Reads the stored rows for user 6 in check and line order and starts the external print
    ''' program once per row, pausing 2000 ms after each start. The row columns are not read here;
    ''' the rows only set how many times the program runs.
    ''' </summary>
    Sub ImprimirDatos()
        Dim queryU As String

        Dim RutaMatricial As String = "C:\Dorrolor\Millenium\Formato\Cheque\Matricial\Matricial.exe"
        Dim Proceso As New Process


        queryU = ("SELECT UsuId, NroHoja, Contador, startXT, startYT, startX2T, startY2T, startX3T, startY3T, startX4T, startY4T, startX7T, startY7T, startX5T, startY5T, startX6T, startY6T, txtInput, txtInput21, txtInput22, txtInput23, txtInput4, txtInput3, txtInput31, status FROM POSICIONIMPRESION where UsuId = 6 ORDER BY NroHoja, Contador")


        Dim cmdU As New SqlCommand(queryU, connection)
        Dim strDRU As SqlDataReader = cmdU.ExecuteReader()

        Dim tiempo As Integer = 2000
        Try
            While strDRU.Read()
                Proceso.StartInfo.FileName = RutaMatricial

                ' The same Process object is started again on each pass, and Sleep blocks the
                ' form's thread for the whole batch.
                Proceso.Start()

                Threading.Thread.Sleep(tiempo)


            End While
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            ' Closing the reader in Finally frees the shared connection for its next command, even
            ' when a start fails.
            strDRU.Close()
        End Try

    End Sub


End Class
