' Compares the file versions of two locally installed binaries with version strings published in a
' downloaded config file, showing each pair in text boxes colored green on a match and red on a
' mismatch. Load pings the server and starts Timer1 only if it answers. The first tick runs
' secuenciador, which must fill the published versions before reading the local ones, because
' comparacion reads all four fields. A mismatch widens the form and focuses Button1, which opens
' the download page; Button2 just exits.
Imports System.IO
Public Class Form1

    ''' <summary>
    ''' Set by versionFarmatic; an empty string when none of the candidate paths exists.
    ''' </summary>
    Private farmaticPC As String
    Private moduloPc As String

    ''' <summary>
    ''' Set by comprobarWEB; stays Nothing when the config file has no matching line.
    ''' </summary>
    Private farmaticWeb As String
    Private moduloWeb As String


    ''' <summary>
    ''' Width 520 is the narrow layout; comparacion widens it to 618 only when a version differs. A
    ''' WebException from comprobarWEB's download propagates to Timer1_Tick.
    ''' </summary>
    Private Sub secuenciador()
        Me.Width = 520
        comprobarWEB()
        versionFarmatic()
        comparacion()
    End Sub

    Private Sub versionFarmatic()
        farmaticPC = comprobarFarmatic()
        moduloPc = comprobarModulo()
    End Sub


    ''' <summary>
    ''' Probes four install folders in a fixed order and returns the version of the first
    ''' pnucleo.exe found, or "" if none exists. No As clause, so the declared return type is
    ''' Object, though the value is a String.
    ''' </summary>
    Private Function comprobarFarmatic()
        Dim versionEncontrada As String = ""

        Dim ficheroOriginal As String
        Dim ficheroOriginal2 As String
        Dim ficheroOriginal3 As String
        Dim ficheroOriginal4 As String


        ficheroOriginal = "C:\Program Files\Farmatic\Bin\pnucleo.exe"
        ficheroOriginal2 = "C:\Archivos de programa\Farmatic\Bin\pnucleo.exe"

        ficheroOriginal3 = "C:\Program Files (x86)\Farmatic\Bin\pnucleo.exe"
        ficheroOriginal4 = "C:\Archivos de programa (x86)\Farmatic\Bin\pnucleo.exe"

        If My.Computer.FileSystem.FileExists(ficheroOriginal) = True Then
            versionEncontrada = FileVersion(ficheroOriginal)

        ElseIf My.Computer.FileSystem.FileExists(ficheroOriginal2) = True Then
            versionEncontrada = FileVersion(ficheroOriginal2)

        ElseIf My.Computer.FileSystem.FileExists(ficheroOriginal3) = True Then
            versionEncontrada = FileVersion(ficheroOriginal3)

        ElseIf My.Computer.FileSystem.FileExists(ficheroOriginal4) = True Then
            versionEncontrada = FileVersion(ficheroOriginal4)

        End If

        Return versionEncontrada

    End Function

    ''' <summary>
    ''' Checks the same four folders in the same order as comprobarFarmatic, despite the assignment
    ''' order below.
    ''' </summary>
    Private Function comprobarModulo()

        Dim encontrado As String = ""

        Dim ficheroOriginal As String
        Dim ficheroOriginal2 As String
        Dim ficheroOriginal3 As String
        Dim ficheroOriginal4 As String

        ficheroOriginal = "C:\Program Files\Farmatic\Bin\eRGalicia.dll"
        ficheroOriginal3 = "C:\Program Files (x86)\Farmatic\Bin\eRGalicia.dll"

        ficheroOriginal2 = "C:\Archivos de programa\Farmatic\Bin\eRGalicia.dll"
        ficheroOriginal4 = "C:\Archivos de programa (x86)\Farmatic\Bin\eRGalicia.dll"

        If My.Computer.FileSystem.FileExists(ficheroOriginal) = True Then
            'version encontrada
            encontrado = FileVersion(ficheroOriginal)

        ElseIf My.Computer.FileSystem.FileExists(ficheroOriginal2) = True Then
            encontrado = FileVersion(ficheroOriginal2)

        ElseIf My.Computer.FileSystem.FileExists(ficheroOriginal3) = True Then
            encontrado = FileVersion(ficheroOriginal3)

        ElseIf My.Computer.FileSystem.FileExists(ficheroOriginal4) = True Then
            encontrado = FileVersion(ficheroOriginal4)

        End If

        Return encontrado


    End Function

    ''' <summary>
    ''' FileVersionInfo.FileVersion is Nothing when the file carries no version resource.
    ''' </summary>
    Private Function FileVersion(ByVal elPath As String) As String

        Dim theFileVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(elPath)

        Return theFileVersion.FileVersion

    End Function

    ''' <summary>
    ''' Downloads a list and keeps the second semicolon-separated field of each non-blank line. It
    ''' returns True only if the registry serial is among them; for example, the line "x;ABC" adds
    ''' "ABC".
    ''' </summary>
    Function comprobarSerie()
        Dim status As Boolean = False

        ' FreeFile hands out an unused file number for the legacy FileOpen, LineInput and
        ' FileClose calls.
        Dim salidaHomologadas As Integer = FreeFile()
        Dim registro As String = ""
        ' GetValue returns Nothing when the key or value is missing, and Contains then finds no
        ' match.
        Dim serieRegistry = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Consoft\Farmatic\1.0", "Serial", Nothing)
        ' The name is stamped to the second, and any file already there is deleted before the
        ' download.
        Dim nombreFichero As String = "C:\temp\" & Now.ToString("yyyyMMddHHmmss")

        Dim separador() As String
        Dim listadoSeries As New List(Of String)


        If File.Exists(nombreFichero) Then
            My.Computer.FileSystem.DeleteFile(nombreFichero)
        End If

        My.Computer.Network.DownloadFile("http://www.soporte-versiones.example/nserie.lns", nombreFichero)

        FileOpen(salidaHomologadas, nombreFichero, OpenMode.Input)

        Do While Not EOF(salidaHomologadas)
            registro = LineInput(salidaHomologadas)
            If Trim(registro) <> "" Then
                separador = Split(registro, ";")
                listadoSeries.Add(separador(1))

            End If

        Loop

        FileClose(salidaHomologadas)

        If listadoSeries.Contains(serieRegistry) Then
            status = True
        End If

        My.Computer.FileSystem.DeleteFile(nombreFichero)
        Return status


    End Function

    Sub comprobarWEB()
        Dim salidaHomologadas As Integer = FreeFile()
        Dim registro As String = ""
        ' The "Hom" prefix keeps this name apart from the one used by comprobarSerie.
        Dim nombreFichero As String = "C:\temp\Hom" & Now.ToString("yyyyMMddHHmmss")

        If File.Exists(nombreFichero) Then
            My.Computer.FileSystem.DeleteFile(nombreFichero)
        End If

        My.Computer.Network.DownloadFile("http://www.soporte-versiones.example/versiones.cfg", nombreFichero)

        FileOpen(salidaHomologadas, nombreFichero, OpenMode.Input)

        Do While Not EOF(salidaHomologadas)
            registro = LineInput(salidaHomologadas)
            If Trim(registro) <> "" Then

                If Izd(registro, 8) = "Farmatic" Then
                    farmaticWeb = Trim(Replace(registro, "Farmatic#", ""))
                ElseIf Izd(registro, 6) = "Modulo" Then
                    moduloWeb = Trim(Replace(registro, "Modulo#", ""))
                End If

            End If

        Loop

        FileClose(salidaHomologadas)

        My.Computer.FileSystem.DeleteFile(nombreFichero)


    End Sub


    Private Sub comparacion()

        TextBox1.Text = farmaticWeb
        TextBox2.Text = moduloWeb
        TextBox4.Text = farmaticPC
        TextBox3.Text = moduloPc

        Dim descargar As Boolean = False

        If farmaticWeb = farmaticPC Then
            TextBox4.BackColor = Color.GreenYellow
        Else
            TextBox4.BackColor = Color.OrangeRed
            descargar = True
        End If


        If moduloWeb = moduloPc Then
            TextBox3.BackColor = Color.GreenYellow
        Else
            TextBox3.BackColor = Color.OrangeRed
            descargar = True
        End If

        ' Either mismatch sets descargar. Focus goes to Button1 to download, otherwise to Button2
        ' to exit.
        If descargar = True Then
            Me.Width = 618
            Button1.Focus()
        Else
            Me.Width = 520
            Button2.Focus()

        End If

    End Sub


    Private Function probarInternet() As Boolean

        Dim estadoConexion As Boolean = False

        ' IsAvailable only reports a network connection; the ping confirms the server itself
        ' answers within 1000 ms.
        If My.Computer.Network.IsAvailable Then

            Try

                ' Any exception from Ping, such as a failed name lookup, is swallowed and leaves
                ' the result False.
                If My.Computer.Network.Ping("www.soporte-versiones.example", 1000) Then
                    estadoConexion = True

                End If

            Catch ex As Exception

            End Try

        End If

        Return estadoConexion

    End Function

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = Color.White
        TextBox1.BackColor = Color.White
        TextBox2.BackColor = Color.White

        Dim status As Boolean = probarInternet()

        ' Without a reply, the message is shown and the application exits before the timer ever
        ' starts.
        If status = True Then
            Timer1.Start()
        Else
            MsgBox("La conexión a internet no está disponible" + vbCrLf + "Inténtelo más tarde")
            Application.Exit()
        End If

    End Sub

    ''' <summary>
    ''' Returns the leftmost cant characters, clamped to the string's length, because Mid is
    ''' 1-based. Izd("Mod", 6) gives "Mod".
    ''' </summary>
    Private Function Izd(ByVal texto As String, ByVal cant As Integer) As String
        If cant > Len(texto) Then
            cant = Len(texto)
        End If
        Return Mid(texto, 1, cant)
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Application.Exit()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim elLink As String = "http://www.soporte-versiones.example/index.php?module=xbdescargas&cat=1"
        ' Opens the download page with the default handler, then exits.
        Process.Start(elLink)
        Application.Exit()

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Stop first so the check runs only once. It runs on the first tick, after Load has
        ' returned. If versiones.cfg cannot be downloaded, the form closes as without a connection.
        Timer1.Stop()
        ' Only WebException is caught here; other exception types propagate.
        Try
            secuenciador()
        Catch ex As System.Net.WebException
            MsgBox("La conexión a internet no está disponible" + vbCrLf + "Inténtelo más tarde")
            Application.Exit()
        End Try

    End Sub
End Class
