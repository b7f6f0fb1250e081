/*
 * Drives the capture window the way a user would through Usuario, and checks what reaches the
 * simulated card. The card's echo on standard output, the image panel's pixels on screen, files
 * saved to the temporary folder and the texts of answered message boxes are checked. xUnit builds
 * a new class instance for each test, so each test gets its own Usuario, with its own folder and
 * console capture, and disposes it afterwards. Environment variables set before Abrir choose the
 * stub's state. The PCA9536 file written by Usuario.Registro supplies the control register.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace DivUSBReloadDemo.Tests
{
    public class VentanaDivUSBReloadTests : IDisposable
    {
        /// <summary>
        /// Sync is fixed at 0. The gain and offset slots hold register values, which the tests
        /// expect to be 256 times the box value: 55 gives 14080, 128 gives 32768, 100 gives 25600
        /// and 64 gives 16384.
        /// </summary>
        private const string FormatoSetISL = "DivUSBReload: SetISL entrada={0} sync=0 gain={1} offset={2} pixel_clock={3} de_start={4} de_width={5} line_start={6} line_width={7} afe_bw={8}";
        private readonly Usuario usuario = new Usuario();

        /// <summary>
        /// Disposing also clears DIVUSBRELOAD_DESCONECTADA and DIVUSBRELOAD_ENTRADAS, so a variable
        /// set by one test does not reach the next. Tests run one at a time because the console and
        /// the environment are shared by the whole process.
        /// </summary>
        public void Dispose()
        {
            usuario.Dispose();
        }

        private TextBox Caja(string nombre)
        {
            return usuario.Control<TextBox>(nombre);
        }

        /// <summary>
        /// Setting SelectedIndex raises SelectedIndexChanged synchronously, so the assertions right
        /// after a call see the window's reaction.
        /// </summary>
        private void Perfil(int indice)
        {
            usuario.Control<ComboBox>("comboBoxPerfil").SelectedIndex = indice;
        }

        [Fact]
        public void AlIniciarAbreLaTarjetaAplicaCCIRYDibujaEnCadaTick()
        {
            VentanaDivUSBReload ventana = usuario.Abrir();

            Assert.True(ventana.Visible);
            // Eco is new for each test, so the stub's "abierta" line from InicializarDivUSBReload
            // must be the first output.
            Assert.StartsWith("DivUSBReload: abierta", usuario.Eco.ToString());
            // At startup the window applies the first profile (index 0) before any user action.
            Assert.Equal(string.Format(FormatoSetISL, 0, 14080, 32768, 908, 114, 639, 19, 287, 14), usuario.UltimoEco("SetISL"));
            Panel panel = usuario.Control<Panel>("panelImagen");
            // Pantalla samples every fourth pixel of the panel's middle row. That row crosses the
            // stub's moving gray square, which is centred vertically and shifts 8 pixels per
            // frame, so two samples 100 ms apart differ only if frames keep being drawn.
            string antes = usuario.Pantalla(panel);
            usuario.Pausa(100);
            string despues = usuario.Pantalla(panel);
            // Yellow is the second of the stub's colour bars, which shows that the card's frame
            // reaches this panel.
            Assert.Contains(Color.Yellow.ToArgb().ToString(), despues.Split(','));
            Assert.NotEqual(antes, despues);
        }

        [Fact]
        public void SinTarjetaAvisaYCierraLaVentana()
        {
            // With this set to "1", the stub's InicializarDivUSBReload returns -1. Abrir's wait
            // ends as soon as the window is disposed.
            Environment.SetEnvironmentVariable("DIVUSBRELOAD_DESCONECTADA", "1");
            VentanaDivUSBReload ventana = usuario.Abrir();

            Assert.True(ventana.IsDisposed);
            Assert.Equal(new[] { "Error al iniciar la capturadora." }, usuario.Mensajes);
            // No SetISL line may appear, because the window must stop before configuring the card.
            Assert.DoesNotContain("SetISL", usuario.Eco.ToString());
        }

        [Fact]
        public void CadaPerfilFijoEscribeSusValoresYLasCajasMuestranLoEscrito()
        {
            usuario.Abrir();
            // Input, pixel clock, DE start, DE width, line start, line width and AFE BW, in the
            // order of the profile list.
            int[][] perfiles =
            {
                new[] { 0, 908, 114, 639, 19, 287, 14 },
                new[] { 0, 824, 100, 639, 10, 247, 14 },
                new[] { 0, 1350, 150, 1023, 75, 511, 14 },
                new[] { 1, 1650, 218, 1279, 23, 719, 15 },
                new[] { 1, 1688, 245, 1279, 41, 1023, 15 },
                new[] { 1, 2200, 144, 1919, 40, 1079, 15 },
            };
            // The boxes are listed in the same order as p[1] to p[6].
            string[] cajas = { "textBoxPixelClock", "textBoxDeStart", "textBoxDeWidth", "textBoxLineStart", "textBoxLineWidth", "textBoxAfeBw" };

            for (int i = 0; i < perfiles.Length; i++)
            {
                int[] p = perfiles[i];
                Perfil(i);
                Assert.Equal(string.Format(FormatoSetISL, p[0], 14080, 32768, p[1], p[2], p[3], p[4], p[5], p[6]), usuario.UltimoEco("SetISL"));
                Assert.Equal(p[0], usuario.Control<ComboBox>("comboBoxEntradaVideo").SelectedIndex);
                // Every fixed profile shows the same gain and offset, 55 and 128, which become
                // 14080 and 32768 in the echo.
                Assert.Equal(new[] { "55", "128" }, new[] { Caja("textBoxGain").Text, Caja("textBoxOffset").Text });
                Assert.Equal(p.Skip(1).Select(v => v.ToString()), cajas.Select(c => Caja(c).Text));
                // Fixed profiles lock the boxes; only the custom profile unlocks them.
                Assert.False(Caja("textBoxPixelClock").Enabled);
            }
            Assert.Equal("DivUSBReload: SetCampoImpar 0", usuario.UltimoEco("SetCampoImpar"));
        }

        [Fact]
        public void PersonalizadoHabilitaLosCamposYEscribeCadaUnoAlSalir()
        {
            usuario.Abrir();
            // Index 6 is the custom profile, the entry after the six fixed rows.
            Perfil(6);

            Assert.True(Caja("textBoxGain").Enabled);
            Assert.True(usuario.Control<CheckBox>("checkBoxInvertirCampo").Enabled);
            // Escribir moves the focus on to the profile combo after typing, so each box's Leave
            // writes its value before the next call.
            usuario.Escribir("textBoxGain", "100");
            usuario.Escribir("textBoxOffset", "64");
            usuario.Escribir("textBoxPixelClock", "1000");
            usuario.Escribir("textBoxDeStart", "120");
            usuario.Escribir("textBoxDeWidth", "700");
            usuario.Escribir("textBoxLineStart", "20");
            usuario.Escribir("textBoxLineWidth", "300");
            usuario.Escribir("textBoxAfeBw", "9");
            Assert.Equal(string.Format(FormatoSetISL, 0, 25600, 16384, 1000, 120, 700, 20, 300, 9), usuario.UltimoEco("SetISL"));
            // Changing the input writes SetISL again at once, without any box being left.
            usuario.Control<ComboBox>("comboBoxEntradaVideo").SelectedIndex = 1;
            Assert.StartsWith("DivUSBReload: SetISL entrada=1 ", usuario.UltimoEco("SetISL"));
            Assert.Empty(usuario.Mensajes);
        }

        [Fact]
        public void UnValorFueraDeRangoONoNumericoAvisaYEscribeElDeRespaldo()
        {
            usuario.Abrir();
            Perfil(6);

            // Boxes not typed here keep profile 0's values (offset 128, DE start 114, DE width
            // 639, line start 19, AFE BW 14) from before the switch to custom.
            usuario.Escribir("textBoxGain", "256");
            usuario.Escribir("textBoxLineWidth", "0");
            usuario.Escribir("textBoxPixelClock", "abc");

            // The messages arrive in typing order because each Leave opens a modal box that
            // Usuario's timer answers before Escribir returns.
            Assert.Equal(new[] { "El rango de ganancia debe ser entre 0 - 255.", "El rango de Line Width debe ser entre 1 - 1500.", "Error de ingreso." }, usuario.Mensajes);
            // The fallbacks asserted are 0 for gain (256 is over 255), 1 for line width (0 is
            // under 1) and 1 for the non-numeric pixel clock.
            Assert.Equal(new[] { "0", "1", "1" }, new[] { Caja("textBoxGain").Text, Caja("textBoxLineWidth").Text, Caja("textBoxPixelClock").Text });
            Assert.Equal(string.Format(FormatoSetISL, 0, 0, 32768, 1, 114, 639, 19, 1, 14), usuario.UltimoEco("SetISL"));
        }

        [Fact]
        public void InvertirCampoAlternaYEnvia1Y0()
        {
            usuario.Abrir();
            Perfil(6);
            CheckBox invertir = usuario.Control<CheckBox>("checkBoxInvertirCampo");

            // A CheckBox is clicked through OnClick, which toggles Checked when AutoCheck is on.
            usuario.Clic("checkBoxInvertirCampo");
            Assert.True(invertir.Checked);
            Assert.Equal("DivUSBReload: SetCampoImpar 1", usuario.UltimoEco("SetCampoImpar"));
            usuario.Clic("checkBoxInvertirCampo");
            Assert.False(invertir.Checked);
            Assert.Equal("DivUSBReload: SetCampoImpar 0", usuario.UltimoEco("SetCampoImpar"));
        }

        [Fact]
        public void LaSenialDetectadaSeMuestraUnosTicksDespuesDelCambio()
        {
            // Only BNC, input 0, carries a signal in the stub. Profile 0 uses BNC, so a signal is
            // present after opening.
            Environment.SetEnvironmentVariable("DIVUSBRELOAD_ENTRADAS", "BNC");
            usuario.Abrir();
            CheckBox presencia = usuario.Control<CheckBox>("checkBoxPresenciaSenial");

            // The measured times are empty right after opening; they appear only some ticks later.
            Assert.Equal("", Caja("textBoxTiempoVertical").Text);
            Assert.True(usuario.Esperar(() => presencia.Checked));
            // The stub measures 0.02 s and 64e-6 s on BNC, which the boxes show as 20 and 64.
            Assert.Equal(new[] { "20", "64" }, new[] { Caja("textBoxTiempoVertical").Text, Caja("textBoxTiempoHorizontal").Text });
            Assert.True(usuario.Control<CheckBox>("checkBoxEntrelazada").Checked);

            Perfil(3);
            // Profile 3 switches to VGA, which has no signal here, yet the old state is still
            // shown right after the change.
            Assert.True(presencia.Checked);
            Assert.True(usuario.Esperar(() => !presencia.Checked));
            Assert.Equal(new[] { "", "" }, new[] { Caja("textBoxTiempoVertical").Text, Caja("textBoxTiempoHorizontal").Text });
            Assert.False(usuario.Control<CheckBox>("checkBoxEntrelazada").Checked);
        }

        [Fact]
        public void ConSenialesDeControlElBit0AltoPausaElDibujo()
        {
            usuario.Abrir();
            Panel panel = usuario.Control<Panel>("panelImagen");
            // The stub reads "0x0F" as hex 15, with bits 0 to 3 high.
            usuario.Registro("0x0F");

            usuario.Clic("checkBoxHabilitarSeniales");
            Assert.True(usuario.Control<CheckBox>("checkBoxHabilitarSeniales").Checked);
            // With bit 0 high, two samples 100 ms apart must match, showing that drawing is
            // paused.
            usuario.Pausa(100);
            string antes = usuario.Pantalla(panel);
            usuario.Pausa(100);
            Assert.Equal(antes, usuario.Pantalla(panel));

            // 0x0E clears only bit 0. Bit 1 stays high in both values, so no image save is set
            // off.
            usuario.Registro("0x0E");
            usuario.Pausa(100);
            Assert.NotEqual(antes, usuario.Pantalla(panel));
        }

        [Fact]
        public void SalirCierraLaTarjeta()
        {
            VentanaDivUSBReload ventana = usuario.Abrir();

            usuario.Clic("buttonSalir");
            Assert.True(ventana.IsDisposed);
            // Closing the card is the last thing echoed.
            Assert.EndsWith("DivUSBReload: cerrada", usuario.Eco.ToString().Trim());
        }

        [Fact]
        public void GuardarImagenEscribeBmpOJpegDelTamanoDelPerfilYCancelarNoEscribe()
        {
            usuario.Abrir();
            string bmp = Path.Combine(usuario.Carpeta, "ccir.bmp");
            string jpg = Path.Combine(usuario.Carpeta, "vga.jpg");

            // Each save dialog takes the next queued name. The third click finds the queue empty
            // and cancels, so exactly two files may exist.
            usuario.Archivos.Enqueue(bmp);
            usuario.Clic("buttonGuardarImagen");
            Perfil(3);
            // The pause lets a frame of the new profile be drawn. The stub reallocates its last
            // image when the size changes, so the second save has the new size.
            usuario.Pausa(100);
            usuario.Archivos.Enqueue(jpg);
            usuario.Clic("buttonGuardarImagen");
            usuario.Clic("buttonGuardarImagen");

            Assert.Equal(new[] { bmp, jpg }, Directory.GetFiles(usuario.Carpeta).OrderBy(f => f));
            using (Image imagen = Image.FromFile(bmp))
                Assert.Equal(new object[] { ImageFormat.Bmp, new Size(640, 576) }, new object[] { imagen.RawFormat, imagen.Size });
            // The stub saves JPEG when the name ends in .jpg and BMP otherwise.
            using (Image imagen = Image.FromFile(jpg))
                Assert.Equal(new object[] { ImageFormat.Jpeg, new Size(1280, 720) }, new object[] { imagen.RawFormat, imagen.Size });
            Assert.Empty(usuario.Mensajes);
        }

        [Fact]
        public void GrabarVideoYPararEscribeUnAviA25CuadrosY12EnHD()
        {
            usuario.Abrir();
            Button grabar = usuario.Control<Button>("buttonGrabarVideo");
            string ccir = Path.Combine(usuario.Carpeta, "ccir.avi");
            string hd = Path.Combine(usuario.Carpeta, "hd.avi");

            usuario.Archivos.Enqueue(ccir);
            usuario.Clic("buttonGrabarVideo");
            Assert.Equal("&Parar", grabar.Text);
            usuario.Pausa(300);
            usuario.Clic("buttonGrabarVideo");
            Assert.Equal("Grabar &Video", grabar.Text);
            // Usuario.Avi returns four avih header fields: microseconds per frame, frame count,
            // width and height. 40000 microseconds is 1000000/25, so 25 frames per second.
            int[] avi = Usuario.Avi(ccir);
            Assert.Equal(new[] { 40000, 640, 576 }, new[] { avi[0], avi[2], avi[3] });
            // The 300 ms of recording may give any frame count from 3 to 30.
            Assert.InRange(avi[1], 3, 30);

            Perfil(4);
            usuario.Archivos.Enqueue(hd);
            usuario.Clic("buttonGrabarVideo");
            usuario.Pausa(300);
            usuario.Clic("buttonGrabarVideo");
            avi = Usuario.Avi(hd);
            // 83333 is 1000000/12 truncated, so 12 frames per second; profile 4's frames are
            // 1280x1024.
            Assert.Equal(new[] { 83333, 1280, 1024 }, new[] { avi[0], avi[2], avi[3] });
            Assert.True(avi[1] > 0);
        }

        [Fact]
        public void UnVideoQueNoSePuedeCrearAvisaYNoGraba()
        {
            usuario.Abrir();

            // A 304-character file name is longer than Windows allows. Creating the file throws,
            // and the stub's InicializarVideoWriter returns 0.
            usuario.Archivos.Enqueue(Path.Combine(usuario.Carpeta, new string('v', 300) + ".avi"));
            usuario.Clic("buttonGrabarVideo");

            Assert.Equal(new[] { "Se produjo un error al grabar el video." }, usuario.Mensajes);
            // The button keeps its caption, so recording never started.
            Assert.Equal("Grabar &Video", usuario.Control<Button>("buttonGrabarVideo").Text);
        }

        [Fact]
        public void ConSenialesDeControlElBit1BajoGuardaUnaImagen()
        {
            usuario.Abrir();
            string bmp = Path.Combine(usuario.Carpeta, "control.bmp");
            usuario.Archivos.Enqueue(bmp);
            // AlGuardar puts the register back to 0x0F while the dialog is answered, so bit 1 is
            // high again when the save ends.
            usuario.AlGuardar = () => usuario.Registro("0x0F");
            // The stub has no last image to save until its first MostrarImagenDivUSBReload call.
            usuario.Pausa(100);

            // 0x0C has bits 0 and 1 low. Bit 0 low keeps drawing running, and bit 1 low asks for
            // an image to be saved.
            usuario.Registro("0x0C");
            usuario.Clic("checkBoxHabilitarSeniales");

            Assert.True(usuario.Esperar(() => File.Exists(bmp)));
            using (Image imagen = Image.FromFile(bmp))
                Assert.Equal(new Size(640, 576), imagen.Size);
        }
    }
}
