Imports System.Drawing.Imaging

''' <summary>
''' xUnit creates a new instance for each test, so each test gets a fresh Usuario with its own
''' temporary folder, console redirection and register file. Dispose undoes all of these. The tests
''' share the process console and environment variables, so they run one at a time.
''' </summary>
Public Class VentanaDivUSBReloadTests
    Implements IDisposable

    ''' <summary>
    ''' This is the echo that CCIR mode produces. It is compared with the last SetISL line, so it
    ''' also proves that CCIR is applied again after switching away.
    ''' </summary>
    Private Const SetISLCCIR As String = "DivUSBReload: SetISL entrada=0 sync=0 gain=14080 offset=32768 pixel_clock=908 de_start=114 de_width=639 line_start=19 line_width=287 afe_bw=14"
    Private ReadOnly usuario As New Usuario()

    Public Sub Dispose() Implements IDisposable.Dispose
        usuario.Dispose()
    End Sub

    Private Function Tiempos() As String()
        Return {usuario.Buscar(Of TextBox)("textBoxTiempoVertical").Text, usuario.Buscar(Of TextBox)("textBoxTiempoHorizontal").Text}
    End Function

    Private Function Presencia() As Boolean
        Return usuario.Buscar(Of CheckBox)("checkBoxPresenciaSenial").Checked
    End Function

    <Fact>
    Public Sub AlIniciarAbreLaTarjetaAplicaCCIRYLeeElEstadoUnaVezTrasUnSegundo()
        usuario.Abrir()

        Assert.StartsWith("DivUSBReload: abierta", usuario.Eco.ToString())
        Assert.Equal(SetISLCCIR, usuario.UltimoEco("SetISL"))
        ' The timing boxes are still empty just after opening, so the test waits for presence
        ' before checking the values.
        Assert.Equal({"", ""}, Tiempos())
        Assert.True(usuario.Esperar(AddressOf Presencia))
        Assert.Equal({"20", "64"}, Tiempos())
        Assert.True(usuario.Buscar(Of CheckBox)("checkBoxEntrelazada").Checked)

        ' The times must be unchanged after 1.5 s with this variable cleared, which shows the
        ' state was not read again.
        Environment.SetEnvironmentVariable("DIVUSBRELOAD_ENTRADAS", "")
        usuario.Pausa(1500)
        Assert.Equal({"20", "64"}, Tiempos())
    End Sub

    <Fact>
    Public Sub SinTarjetaAvisaYCierraLaVentana()
        ' With this variable set, opening fails. Abrir still returns because its wait also ends
        ' when the window is disposed, and Usuario's timer answers the error box.
        Environment.SetEnvironmentVariable("DIVUSBRELOAD_DESCONECTADA", "1")
        Dim ventana As VentanaDivUSBReload = usuario.Abrir()

        Assert.True(ventana.IsDisposed)
        Assert.Equal({"Error al iniciar la capturadora."}, usuario.Mensajes)
        Assert.DoesNotContain("SetISL", usuario.Eco.ToString())
    End Sub

    <Fact>
    Public Sub LosBotonesCCIRYVGACambianElModoYReleenElEstado()
        usuario.Abrir()
        usuario.Esperar(AddressOf Presencia)

        usuario.Clic("RadioButtonVGA")
        ' The echo is checked right after Clic, so the mode change must be applied synchronously.
        ' Only the times that are read again have to be awaited.
        Assert.Equal("DivUSBReload: SetISL entrada=1 sync=0 gain=14080 offset=32768 pixel_clock=1650 de_start=218 de_width=1279 line_start=23 line_width=719 afe_bw=15", usuario.UltimoEco("SetISL"))
        Assert.True(usuario.Esperar(Function() Tiempos()(0) = "16.67"))
        Assert.Equal("22.22", Tiempos()(1))
        Assert.False(usuario.Buscar(Of CheckBox)("checkBoxEntrelazada").Checked)

        usuario.Clic("RadioButtonCCIR")
        Assert.Equal(SetISLCCIR, usuario.UltimoEco("SetISL"))
        Assert.True(usuario.Esperar(Function() Tiempos()(0) = "20"))
    End Sub

    <Fact>
    Public Sub ConSenialesDeControlElBit0AltoPausaElDibujo()
        usuario.Abrir()
        Dim panel As Panel = usuario.Buscar(Of Panel)("Panel1")
        ' 0x0F has bit 0 high, so after enabling the control signals, two screenshots taken 100 ms
        ' apart must match.
        usuario.Registro("0x0F")

        usuario.Clic("checkBoxHabilitarSeniales")
        Assert.True(usuario.Buscar(Of CheckBox)("checkBoxHabilitarSeniales").Checked)
        usuario.Pausa(100)
        Dim antes As String = usuario.Pantalla(panel)
        usuario.Pausa(100)
        Assert.Equal(antes, usuario.Pantalla(panel))

        ' 0x0E clears only bit 0, after which the middle row of the panel must change within 100
        ' ms.
        usuario.Registro("0x0E")
        usuario.Pausa(100)
        Assert.NotEqual(antes, usuario.Pantalla(panel))
    End Sub

    <Fact>
    Public Sub SalirCierraLaTarjeta()
        Dim ventana As VentanaDivUSBReload = usuario.Abrir()

        usuario.Clic("ButtonSalir")
        Assert.True(ventana.IsDisposed)
        Assert.EndsWith("DivUSBReload: cerrada", usuario.Eco.ToString().Trim())
    End Sub

    <Fact>
    Public Sub GuardarImagenLlegaAlNombreElegidoYReemplazaElQueHabia()
        usuario.Abrir()
        usuario.Pausa(100)
        Dim bmp As String = Path.Combine(usuario.Carpeta, "imagen.bmp")
        ' A text file already sits at the chosen path, and the file read back must be a 640×576
        ' BMP, so the save really replaced it.
        File.WriteAllText(bmp, "anterior")

        usuario.Archivos.Enqueue(bmp)
        usuario.Clic("ButtonGuardarImagen")

        Assert.Single(usuario.Mensajes)     ' The save dialog asks before replacing.
        Using imagen As Image = Image.FromFile(bmp)
            Assert.Equal(New Object() {ImageFormat.Bmp, New Size(640, 576)}, New Object() {imagen.RawFormat, imagen.Size})
        End Using
    End Sub

    <Fact>
    Public Sub GrabarVideoYPararPideElNombreYElAviLlegaAEl()
        usuario.Abrir()
        Dim avi As String = Path.Combine(usuario.Carpeta, "video.avi")

        usuario.Clic("ButtonGrabarVideo")
        Assert.Equal("&Parar", usuario.Buscar(Of Button)("ButtonGrabarVideo").Text)
        usuario.Pausa(300)
        ' The name is queued only before the second click, so the save dialog appears on stopping,
        ' not on starting.
        usuario.Archivos.Enqueue(avi)
        usuario.Clic("ButtonGrabarVideo")

        Assert.Equal("Grabar &Video", usuario.Buscar(Of Button)("ButtonGrabarVideo").Text)
        ' The AVI did not exist beforehand, so no replace prompt is expected.
        Assert.Empty(usuario.Mensajes)
        Dim datos As Byte() = File.ReadAllBytes(avi)
        ' Microseconds per frame, frame count, width and height from the AVI's main header.
        Dim cabecera As Integer() = {32, 48, 64, 68}.Select(Function(i) BitConverter.ToInt32(datos, i)).ToArray()
        Assert.Equal({40000, 640, 576}, {cabecera(0), cabecera(2), cabecera(3)})
        Assert.InRange(cabecera(1), 3, 30)
    End Sub

    <Fact>
    Public Sub ConSenialesDeControlElBit1BajoGuardaUnaImagen()
        usuario.Abrir()
        Dim bmp As String = Path.Combine(usuario.Carpeta, "control.bmp")
        usuario.Archivos.Enqueue(bmp)
        ' Bits 0 and 1 are raised again while the save dialog is answered. Only one name is
        ' queued, so any later save dialog would be cancelled.
        usuario.AlGuardar = Sub() usuario.Registro("0x0F")
        usuario.Pausa(100)

        ' 0x0C has bits 0 and 1 low, and the save it should trigger is detected by the file
        ' appearing.
        usuario.Registro("0x0C")
        usuario.Clic("checkBoxHabilitarSeniales")

        Assert.True(usuario.Esperar(Function() File.Exists(bmp)))
        Using imagen As Image = Image.FromFile(bmp)
            Assert.Equal(New Size(640, 576), imagen.Size)
        End Using
    End Sub
End Class
