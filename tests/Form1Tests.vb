Imports System.IO
Imports Microsoft.Win32
Imports Xunit

' The tests share the support-site stand-in and the working folder: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test runs the program's check from a folder of its own, with the installed files that it
''' copies there from those that stubs/preparar puts in run/ (pnucleo.exe 5.2.1, eRGalicia.dll 3.1.0),
''' against the support-site stand-in serving stubs/sitio, whose files are put back afterwards.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Four levels up from the test's output folder, which puts the root at the folder that holds
    ''' tests/, stubs/ and run/ when the binaries sit three folders below tests/.
    ''' </summary>
    Private Shared ReadOnly raiz As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Private Shared ReadOnly sitio As String = Path.Combine(raiz, "stubs", "sitio")
    ''' <summary>
    ''' The link the Descargar test expects to find in navegador.log once the button has been
    ''' clicked.
    ''' </summary>
    Private Shared ReadOnly enlace As String = "http://www.soporte-versiones.example/index.php?module=xbdescargas&cat=1"
    ''' <summary>
    ''' Read when the test class is built, so that Dispose can put the served files back after a
    ''' test overwrites, deletes or appends to them.
    ''' </summary>
    Private ReadOnly versionesServidas As String = File.ReadAllText(Path.Combine(sitio, "versiones.cfg"))
    Private ReadOnly seriesServidas As String = File.ReadAllText(Path.Combine(sitio, "nserie.lns"))
    ''' <summary>
    ''' Field initialisers run before the constructor body, so this captures the folder as it was
    ''' before the constructor moves into the temporary one.
    ''' </summary>
    Private ReadOnly carpetaAnterior As String = Environment.CurrentDirectory
    ''' <summary>
    ''' Set by Abrir; tests that never open the form leave it Nothing, which is why Dispose checks
    ''' it.
    ''' </summary>
    Private formulario As versionFichero.Form1

    Public Sub New()
        ' Gives each test a fresh random folder as its working directory, so relative names such
        ' as navegador.log and the copied installations never meet those of another test.
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form goes first, before the served files are restored and the working folder is
        ' changed back.
        If formulario IsNot Nothing Then formulario.Dispose()
        File.WriteAllText(Path.Combine(sitio, "versiones.cfg"), versionesServidas)
        File.WriteAllText(Path.Combine(sitio, "nserie.lns"), seriesServidas)
        Environment.CurrentDirectory = carpetaAnterior
    End Sub

    Private Sub Instalar(ByVal carpeta As String, ByVal fichero As String, ByVal origen As String)
        ' The file is taken from run/ under its Program Files name and copied under carpeta's
        ' name; because origen and fichero may differ, a path can be given the other file's
        ' version, as RutasDeInstalacionEnOrden does.
        File.Copy(Path.Combine(raiz, "run", "C:\Program Files\Farmatic\Bin\" & origen), "C:\" & carpeta & "\Farmatic\Bin\" & fichero)
    End Sub

    ''' <summary>Serves versiones.cfg and opens the form.</summary>
    Private Sub Comprobar(ByVal versiones As String)
        ' Dispose restores the served file from versionesServidas afterwards.
        File.WriteAllText(Path.Combine(sitio, "versiones.cfg"), versiones)
        Abrir()
    End Sub

    ''' <summary>Opens the form as the program does and waits until the check has run or the form has closed.</summary>
    Private Sub Abrir()
        ' Uses the default instance from My.Forms, the same one the program shows.
        formulario = versionFichero.My.MyProject.Forms.Form1
        formulario.Show()
        Dim limite As Date = Now.AddSeconds(15)
        ' TextBox3 keeps ActiveCaptionText until the check colours it, so that colour means the
        ' check has not run yet; the loop also ends when the form has been closed, as after the
        ' missing-file message, or after 15 seconds.
        Do While formulario.TextBox3.BackColor = SystemColors.ActiveCaptionText AndAlso Not formulario.IsDisposed AndAlso Now < limite
            ' Pumps messages so that Load and anything it queues run on this thread while the test
            ' waits.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Sub ComprobarConInstalacionNormal(ByVal versiones As String)
        ' Both files go under the first path with their own contents, so the installed versions
        ' are 5.2.1 and 3.1.0.
        Instalar("Program Files", "pnucleo.exe", "pnucleo.exe")
        Instalar("Program Files", "eRGalicia.dll", "eRGalicia.dll")
        Comprobar(versiones)
    End Sub

    <Fact>
    Public Sub ArrancaConForm1YEjecutaLoad()
        ' The program's own start runs until its main form closes: a timer looks at the form, then closes it.
        Dim titulo As String = Nothing
        Dim fondo As Color
        Dim reloj As New Windows.Forms.Timer With {.Interval = 1000}
        AddHandler reloj.Tick, Sub()
                                   ' Stopped first so the tick runs only once.
                                   reloj.Stop()
                                   ' Single fails the tick unless exactly one Form1 is open.
                                   Dim abierto As versionFichero.Form1 = Application.OpenForms.OfType(Of versionFichero.Form1).Single()
                                   titulo = abierto.Text
                                   fondo = abierto.BackColor
                                   ' Closing the main form ends Main's message loop, so the
                                   ' assertions below run after it.
                                   abierto.Close()
                               End Sub
        reloj.Start()

        versionFichero.My.MyApplication.Main(New String() {})

        Assert.Equal("Comprobando versiones homologadas", titulo)
        Assert.Equal(Color.White, fondo)
    End Sub

    <Fact>
    Public Sub TodoAlDiaMuestraVerdeYEnfocaCerrar()
        ' Each line is key#version; Farmatic is matched with pnucleo.exe's 5.2.1 and Modulo with
        ' eRGalicia.dll's 3.1.0.
        ComprobarConInstalacionNormal("Farmatic#5.2.1" & vbCrLf & "Modulo#3.1.0" & vbCrLf)

        Assert.Equal("5.2.1", formulario.TextBox1.Text)
        Assert.Equal("3.1.0", formulario.TextBox2.Text)
        Assert.Equal("5.2.1", formulario.TextBox4.Text)
        Assert.Equal("3.1.0", formulario.TextBox3.Text)
        Assert.Equal(Color.GreenYellow, formulario.TextBox4.BackColor)
        Assert.Equal(Color.GreenYellow, formulario.TextBox3.BackColor)
        ' With nothing to update the form is 520 wide and the focus is on Button2, against 618 and
        ' Button1 when an update is pending.
        Assert.Equal(520, formulario.Width)
        Assert.Same(formulario.Button2, formulario.ActiveControl)
    End Sub

    <Fact>
    Public Sub SinVersionesCfgAvisaYCierra()
        ' The site answers the ping but not the download: the message shows, and OK closes the form.
        File.Delete(Path.Combine(sitio, "versiones.cfg"))
        Dim avisos As Integer = 0
        Dim reloj As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   ' Any open form other than formulario is counted as the message
                                   ' and closed, which stands for pressing OK.
                                   For Each aviso As Form In Application.OpenForms.OfType(Of Form).Where(Function(f) f IsNot formulario).ToList()
                                       avisos += 1
                                       aviso.Close()
                                   Next
                               End Sub
        reloj.Start()
        Abrir()
        reloj.Stop()

        ' Exactly one message, and closing it disposes the form, which also ends the loop in
        ' Abrir.
        Assert.Equal(1, avisos)
        Assert.True(formulario.IsDisposed)
    End Sub

    <Fact>
    Public Sub ActualizacionPendienteMuestraDescargar()
        ' Only Modulo differs (3.2.0 served, 3.1.0 installed), so only TextBox3 turns OrangeRed.
        ComprobarConInstalacionNormal("Farmatic#5.2.1" & vbCrLf & "Modulo#3.2.0" & vbCrLf)

        Assert.Equal(Color.GreenYellow, formulario.TextBox4.BackColor)
        Assert.Equal(Color.OrangeRed, formulario.TextBox3.BackColor)
        Assert.Equal(618, formulario.Width)
        Assert.Same(formulario.Button1, formulario.ActiveControl)
    End Sub

    <Fact>
    Public Sub DescargarAbreLaPaginaYCierra()
        ' The folder and the copied navegador are named after the link's text, its double slash
        ' read as one, inside the working folder.
        Directory.CreateDirectory("http:/www.soporte-versiones.example")
        File.Copy(Path.Combine(raiz, "stubs", "navegador"), "http:/www.soporte-versiones.example/index.php?module=xbdescargas&cat=1")
        ' Farmatic 5.3.0 against the installed 5.2.1 leaves an update pending.
        ComprobarConInstalacionNormal("Farmatic#5.3.0" & vbCrLf & "Modulo#3.1.0" & vbCrLf)

        formulario.Button1.PerformClick()

        Assert.True(formulario.IsDisposed)
        ' The log is waited for apart from the form, up to 10 seconds; if it never appears,
        ' ReadAllText below fails the test.
        Dim limite As Date = Now.AddSeconds(10)
        Do Until File.Exists("navegador.log") OrElse Now > limite
            Threading.Thread.Sleep(50)
        Loop
        Assert.Equal(enlace, File.ReadAllText("navegador.log").Trim())
    End Sub

    <Fact>
    Public Sub CerrarCierraLaVentana()
        ComprobarConInstalacionNormal("Farmatic#5.2.1" & vbCrLf & "Modulo#3.1.0" & vbCrLf)

        formulario.Button2.PerformClick()

        Assert.True(formulario.IsDisposed)
    End Sub

    <Fact>
    Public Sub ComprobarSerieRechazaYFallaSinSeparador()
        ' FARM-0001 stands in the first field of a line of the served list; only the second counts.
        Registry.SetValue("HKEY_CURRENT_USER\Software\Consoft\Farmatic\1.0", "Serial", "FARM-0001")
        Try
            ' A new Form1 rather than the default instance, so no form is shown.
            Assert.False(New versionFichero.Form1().comprobarSerie())

            ' The appended line has no separator, so taking its second field is out of range and
            ' comprobarSerie throws.
            File.AppendAllText(Path.Combine(sitio, "nserie.lns"), "FARM-0003" & vbCrLf)
            Assert.Throws(Of IndexOutOfRangeException)(Function() New versionFichero.Form1().comprobarSerie())
        Finally
            ' Inside Finally so the Serial value is removed even when an assertion fails.
            Registry.CurrentUser.OpenSubKey("Software\Consoft\Farmatic\1.0", True).DeleteValue("Serial")
        End Try
    End Sub

    <Fact>
    Public Sub VersionesCfgRecortaEspaciosGanaLaUltimaYSinClaveQuedaVacio()
        ' The later Modulo line overrides the earlier one and its spaces are trimmed, giving
        ' 3.1.0; with no Farmatic line, TextBox1 stays empty and 5.2.1 does not match it.
        ComprobarConInstalacionNormal("Modulo#3.0.0" & vbCrLf & "Modulo#  3.1.0  " & vbCrLf)

        Assert.Equal("", formulario.TextBox1.Text)
        Assert.Equal(Color.OrangeRed, formulario.TextBox4.BackColor)
        Assert.Equal("3.1.0", formulario.TextBox2.Text)
        Assert.Equal(Color.GreenYellow, formulario.TextBox3.BackColor)
    End Sub

    <Fact>
    Public Sub LaComparacionEsDeTextoExacto()
        ' "3.1" and "3.1.0" differ as text, so the versions count as different.
        ComprobarConInstalacionNormal("Farmatic#5.2.1" & vbCrLf & "Modulo#3.1" & vbCrLf)

        Assert.Equal(Color.OrangeRed, formulario.TextBox3.BackColor)
    End Sub

    <Fact>
    Public Sub RutasDeInstalacionEnOrden()
        ' pnucleo.exe: the first path wins over the fourth.
        Instalar("Program Files", "pnucleo.exe", "pnucleo.exe")
        ' The fourth path holds eRGalicia.dll's contents; if it were read, TextBox4 would show
        ' 3.1.0 instead of 5.2.1.
        Instalar("Archivos de programa (x86)", "pnucleo.exe", "eRGalicia.dll")
        ' eRGalicia.dll: with the first path missing, the second wins over the third.
        Instalar("Archivos de programa", "eRGalicia.dll", "eRGalicia.dll")
        ' The third path holds pnucleo.exe's contents; if it were read, TextBox3 would show 5.2.1
        ' instead of 3.1.0.
        Instalar("Program Files (x86)", "eRGalicia.dll", "pnucleo.exe")
        Comprobar("Farmatic#5.2.1" & vbCrLf & "Modulo#3.1.0" & vbCrLf)

        Assert.Equal("5.2.1", formulario.TextBox4.Text)
        Assert.Equal("3.1.0", formulario.TextBox3.Text)
    End Sub

End Class
