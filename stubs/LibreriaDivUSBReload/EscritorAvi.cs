// Stand-in for the DivUSBReload capture card's library: the AVI writer behind InicializarVideoWriter.
// It writes a plain RIFF AVI with one video stream, each frame a JPEG (MJPG); the frame size is
// taken from the first frame. The headers, frame count and index are written by Cerrar.
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;

namespace LibreriaDivUSBReload
{
    internal class EscritorAvi
    {
        private const int InicioMovi = 212;             // Bytes de RIFF y hdrl antes de LIST movi.
        private const int PosicionMovi = InicioMovi + 8; // Posición de "movi", base del índice.

        private readonly BinaryWriter escritor;
        private readonly float fps;
        private int ancho, alto, mayor_cuadro;
        private readonly List<int> posiciones = new List<int>();
        private readonly List<int> largos = new List<int>();

        public EscritorAvi(string nombre, float fps)
        {
            escritor = new BinaryWriter(new FileStream(nombre, FileMode.Create, FileAccess.Write));
            this.fps = fps;
            EscribirEncabezado(InicioMovi + 12, InicioMovi + 12);
        }

        public void AgregarCuadro(Bitmap cuadro)
        {
            if (posiciones.Count == 0)
            {
                ancho = cuadro.Width;
                alto = cuadro.Height;
            }
            MemoryStream jpeg = new MemoryStream();
            if (cuadro.Width == ancho && cuadro.Height == alto)
                cuadro.Save(jpeg, ImageFormat.Jpeg);
            else
                using (Bitmap escalado = new Bitmap(cuadro, ancho, alto))
                    escalado.Save(jpeg, ImageFormat.Jpeg);

            posiciones.Add((int)escritor.BaseStream.Position - PosicionMovi);
            largos.Add((int)jpeg.Length);
            if (jpeg.Length > mayor_cuadro)
                mayor_cuadro = (int)jpeg.Length;
            Fourcc("00dc");
            escritor.Write((int)jpeg.Length);
            escritor.Write(jpeg.ToArray());
            if (jpeg.Length % 2 == 1)
                escritor.Write((byte)0);
        }

        public void Cerrar()
        {
            int fin_movi = (int)escritor.BaseStream.Position;
            Fourcc("idx1");
            escritor.Write(16 * posiciones.Count);
            for (int i = 0; i < posiciones.Count; i++)
            {
                Fourcc("00dc");
                escritor.Write(0x10);                   // AVIIF_KEYFRAME
                escritor.Write(posiciones[i]);
                escritor.Write(largos[i]);
            }
            int largo_archivo = (int)escritor.BaseStream.Position;
            escritor.BaseStream.Position = 0;
            EscribirEncabezado(largo_archivo, fin_movi);
            escritor.Close();
        }

        private void EscribirEncabezado(int largo_archivo, int fin_movi)
        {
            int cuadros = posiciones.Count;

            Fourcc("RIFF"); escritor.Write(largo_archivo - 8); Fourcc("AVI ");
            Fourcc("LIST"); escritor.Write(192); Fourcc("hdrl");

            Fourcc("avih"); escritor.Write(56);
            escritor.Write((int)(1000000 / fps));       // Microsegundos por cuadro.
            escritor.Write((int)(mayor_cuadro * fps));  // Bytes por segundo.
            escritor.Write(0);
            escritor.Write(0x10);                       // AVIF_HASINDEX
            escritor.Write(cuadros);
            escritor.Write(0);
            escritor.Write(1);                          // Un stream.
            escritor.Write(mayor_cuadro);
            escritor.Write(ancho);
            escritor.Write(alto);
            escritor.Write(new byte[16]);

            Fourcc("LIST"); escritor.Write(116); Fourcc("strl");
            Fourcc("strh"); escritor.Write(56);
            Fourcc("vids"); Fourcc("MJPG");
            escritor.Write(0);                          // Flags.
            escritor.Write(0);                          // Prioridad e idioma.
            escritor.Write(0);                          // Cuadros iniciales.
            escritor.Write(1000);                       // Escala: la tasa está en milésimas.
            escritor.Write((int)(fps * 1000));
            escritor.Write(0);                          // Inicio.
            escritor.Write(cuadros);
            escritor.Write(mayor_cuadro);
            escritor.Write(-1);                         // Calidad.
            escritor.Write(0);                          // Tamaño de muestra.
            escritor.Write((short)0); escritor.Write((short)0); escritor.Write((short)ancho); escritor.Write((short)alto);

            Fourcc("strf"); escritor.Write(40);
            escritor.Write(40);
            escritor.Write(ancho);
            escritor.Write(alto);
            escritor.Write((short)1);
            escritor.Write((short)24);
            Fourcc("MJPG");
            escritor.Write(ancho * alto * 3);
            escritor.Write(new byte[16]);

            Fourcc("LIST"); escritor.Write(fin_movi - PosicionMovi); Fourcc("movi");
        }

        private void Fourcc(string codigo)
        {
            escritor.Write(Encoding.ASCII.GetBytes(codigo));
        }
    }
}
