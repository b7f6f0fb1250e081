// Stand-in for the DivUSBReload capture card and its library (LibreriaDivUSBReload), which is the
// maker's and is not to be had. The card is simulated: what it answers comes from the calls it
// gets and three settings (DIVUSBRELOAD_DESCONECTADA, DIVUSBRELOAD_ENTRADAS, DIVUSBRELOAD_PCA9536).
// Everything that reaches the card is echoed as one line on standard output. Images and AVI files
// are written for real.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace LibreriaDivUSBReload
{
    public unsafe class DivUSBReload
    {
        private static readonly Color[] barras = { Color.White, Color.Yellow, Color.Cyan, Color.Lime, Color.Magenta, Color.Red, Color.Blue, Color.Black };

        private bool abierta = false;
        private IntPtr handle_ventana = IntPtr.Zero;

        // Registros del scaler ISL51002 preparados por los Set... hasta el próximo SetISL.
        private byte entrada, sync_source, afe_bw;
        private uint gain, offset, pixel_clock, de_start, de_width, line_start, line_width;
        private byte entrada_isl = 0;                   // Entrada escrita por el último SetISL.

        // Estado medido por GetEstadoISL.
        private double tiempo_vertical, tiempo_horizontal;
        private uint entrelazado, video_activity;

        private Bitmap ultima_imagen;
        private int cuadro = 0;
        private EscritorAvi escritor;

        public int InicializarDivUSBReload()
        {
            if (Environment.GetEnvironmentVariable("DIVUSBRELOAD_DESCONECTADA") == "1")
                return -1;
            abierta = true;
            Console.WriteLine("DivUSBReload: abierta");
            return 0;
        }

        public void CerrarDivUSBReload()
        {
            CerrarGrabacion();
            abierta = false;
            Console.WriteLine("DivUSBReload: cerrada");
        }

        public void SetHandleVentana(int* handle) { handle_ventana = new IntPtr(handle); }
        public void SetHandleVentanaVBB(int handle) { handle_ventana = new IntPtr(handle); }

        public void SetInputVideo(byte valor) { entrada = valor; }
        public void SetSyncSource(byte valor) { sync_source = valor; }
        public void SetGreenGainReg(uint valor) { gain = valor; }
        public void SetGreenOffset(uint valor) { offset = valor; }
        public void SetPixelClock(uint valor) { pixel_clock = valor; }
        public void SetDeStart(uint valor) { de_start = valor; }
        public void SetDeWidth(uint valor) { de_width = valor; }
        public void SetLineStart(uint valor) { line_start = valor; }
        public void SetLineWidth(uint valor) { line_width = valor; }
        public void SetAfeBW(byte valor) { afe_bw = valor; }

        // Escribe en el scaler los registros preparados.
        public int SetISL()
        {
            if (!abierta)
                return -1;
            entrada_isl = entrada;
            Console.WriteLine("DivUSBReload: SetISL entrada={0} sync={1} gain={2} offset={3} pixel_clock={4} de_start={5} de_width={6} line_start={7} line_width={8} afe_bw={9}",
                entrada, sync_source, gain, offset, pixel_clock, de_start, de_width, line_start, line_width, afe_bw);
            return 0;
        }

        public void SetCampoImpar(byte valor)
        {
            Console.WriteLine("DivUSBReload: SetCampoImpar {0}", valor);
        }

        // BNC (0) lleva una cámara CCIR y VGA (1) una señal 1280x720@60, si la entrada figura en
        // DIVUSBRELOAD_ENTRADAS.
        private static bool HaySenial(byte entrada_video)
        {
            string entradas = Environment.GetEnvironmentVariable("DIVUSBRELOAD_ENTRADAS") ?? "BNC,VGA";
            string nombre = entrada_video == 0 ? "BNC" : "VGA";
            return Array.Exists(entradas.Split(','), e => e.Trim().Equals(nombre, StringComparison.OrdinalIgnoreCase));
        }

        // Mide la señal de la entrada seleccionada por el último SetISL.
        public void GetEstadoISL()
        {
            bool senial = HaySenial(entrada_isl);
            tiempo_vertical = !senial ? 0 : entrada_isl == 0 ? 0.02 : 1.0 / 60;
            tiempo_horizontal = !senial ? 0 : entrada_isl == 0 ? 64e-6 : 1.0 / 45000;
            entrelazado = (senial && entrada_isl == 0) ? 1u : 0u;
            video_activity = (HaySenial(0) ? 0x03u : 0u) | (HaySenial(1) ? 0x30u : 0u);
        }

        public double GetTiempoVerticalISL() { return tiempo_vertical; }
        public double GetTiempoHorizontalISL() { return tiempo_horizontal; }
        public uint GetEntrelazadoISL() { return entrelazado; }
        public uint GetVideoActivityISL() { return video_activity; }

        // El registro de entradas del PCA9536 se lee del archivo que nombra DIVUSBRELOAD_PCA9536.
        public int LeerRegistroPCA9536()
        {
            string archivo = Environment.GetEnvironmentVariable("DIVUSBRELOAD_PCA9536");
            if (string.IsNullOrEmpty(archivo) || !File.Exists(archivo))
                return 0x0F;                            // Todas las entradas en reposo (alto).
            string valor = File.ReadAllText(archivo).Trim();
            if (valor.StartsWith("0x", StringComparison.OrdinalIgnoreCase))
                return Convert.ToInt32(valor.Substring(2), 16);
            return int.Parse(valor);
        }

        // Toma un cuadro de la entrada seleccionada, lo guarda como última imagen, lo dibuja escalado
        // en la ventana y, si se graba, lo agrega al video.
        public void MostrarImagenDivUSBReload(int tipo, int grabar, int width, int height, int panel_width, int panel_height)
        {
            if (ultima_imagen == null || ultima_imagen.Width != width || ultima_imagen.Height != height)
            {
                if (ultima_imagen != null)
                    ultima_imagen.Dispose();
                ultima_imagen = new Bitmap(width, height);
            }

            using (Graphics g = Graphics.FromImage(ultima_imagen))
            {
                if (HaySenial(entrada_isl))
                {
                    for (int i = 0; i < barras.Length; i++)
                        using (SolidBrush brocha = new SolidBrush(barras[i]))
                            g.FillRectangle(brocha, i * width / barras.Length, 0, width / barras.Length + 1, height);
                    int lado = height / 8;
                    g.FillRectangle(Brushes.Gray, cuadro * 8 % Math.Max(1, width - lado), (height - lado) / 2, lado, lado);
                }
                else
                    g.Clear(Color.Black);
            }
            cuadro++;

            Control ventana = Control.FromHandle(handle_ventana);
            if (ventana != null)
                using (Graphics g = ventana.CreateGraphics())
                    g.DrawImage(ultima_imagen, 0, 0, panel_width, panel_height);

            if (grabar == 1 && escritor != null)
                escritor.AgregarCuadro(ultima_imagen);
        }

        // Guarda la última imagen: JPEG si el nombre termina en .jpg, si no BMP.
        public void GuardarUltimaImagenDivUSBReload(sbyte* nombre)
        {
            string archivo = Cadena(nombre);
            ultima_imagen.Save(archivo, archivo.EndsWith(".jpg", StringComparison.OrdinalIgnoreCase) ? ImageFormat.Jpeg : ImageFormat.Bmp);
        }

        public void GuardarUltimaImagenDivUSBReloadVB()
        {
            ultima_imagen.Save(Path.Combine(Application.StartupPath, "Imagen_temp.bmp"), ImageFormat.Bmp);
        }

        // Abre un AVI; positivo si se pudo crear, 0 si no.
        public int InicializarVideoWriter(sbyte* nombre, float fps)
        {
            return AbrirVideo(Cadena(nombre), fps);
        }

        public int InicializarVideoWriterVB(float fps)
        {
            return AbrirVideo(Path.Combine(Application.StartupPath, "Video_temp.avi"), fps);
        }

        private int AbrirVideo(string archivo, float fps)
        {
            try
            {
                escritor = new EscritorAvi(archivo, fps);
                return 1;
            }
            catch (Exception)
            {
                return 0;
            }
        }

        public void CerrarGrabacion()
        {
            if (escritor != null)
                escritor.Cerrar();
            escritor = null;
        }

        // Los programas pasan cada carácter como un byte (Latin-1) terminado en cero.
        private static string Cadena(sbyte* texto)
        {
            int largo = 0;
            while (texto[largo] != 0)
                largo++;
            return new string(texto, 0, largo, Encoding.GetEncoding("iso-8859-1"));
        }
    }
}
