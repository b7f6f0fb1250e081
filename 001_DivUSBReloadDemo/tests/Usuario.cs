using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DivUSBReloadDemo;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace DivUSBReloadDemo.Tests
{
    /// <summary>
    /// Plays the user in the tests: opens the window as the program does, pumps its messages on the
    /// test's thread, and answers the dialogs it opens from a timer that ticks inside their modal
    /// loops. The card's echo on standard output is kept in Eco.
    /// </summary>
    public sealed class Usuario : IDisposable
    {
        public readonly StringWriter Eco = new StringWriter();
        public readonly List<string> Mensajes = new List<string>();     // Message boxes answered with their first button.
        public readonly Queue<string> Archivos = new Queue<string>();   // Names typed in the save dialogs; none left cancels.
        public Action AlGuardar;                                        // Runs while the save dialog is answered.
        public readonly string Carpeta = Path.Combine(Path.GetTempPath(), "divusb_" + Guid.NewGuid().ToString("N"));
        public VentanaDivUSBReload Ventana;

        private readonly TextWriter consola = Console.Out;
        private readonly Timer timer = new Timer { Interval = 50 };
        private readonly HashSet<Form> atendidos = new HashSet<Form>();

        public Usuario()
        {
            Directory.CreateDirectory(Carpeta);
            Environment.SetEnvironmentVariable("DIVUSBRELOAD_PCA9536", Path.Combine(Carpeta, "pca9536"));
            Console.SetOut(Eco);
            timer.Tick += Atender;
            timer.Start();
        }

        public VentanaDivUSBReload Abrir()
        {
            Ventana = new VentanaDivUSBReload();
            Ventana.Show();
            Esperar(() => Ventana.IsDisposed || Eco.ToString().Contains("SetCampoImpar"));
            return Ventana;
        }

        public T Control<T>(string nombre) where T : Control
        {
            return (T)Ventana.Controls.Find(nombre, true)[0];
        }

        public void Clic(string nombre)
        {
            Control control = Control<Control>(nombre);
            if (control is Button)
                ((Button)control).PerformClick();
            else
                typeof(Control).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(control, new object[] { EventArgs.Empty });
        }

        // Types into a box and moves the focus on, which raises its Leave.
        public void Escribir(string caja, string texto)
        {
            TextBox box = Control<TextBox>(caja);
            box.Focus();
            box.Text = texto;
            Control<ComboBox>("comboBoxPerfil").Focus();
            Pausa(50);
        }

        public string UltimoEco(string que)
        {
            return Eco.ToString().Split('\n').Last(l => l.Contains(que)).Trim();
        }

        public void Registro(string valor)
        {
            File.WriteAllText(Environment.GetEnvironmentVariable("DIVUSBRELOAD_PCA9536"), valor);
        }

        public bool Esperar(Func<bool> condicion, int milisegundos = 5000)
        {
            DateTime fin = DateTime.Now.AddMilliseconds(milisegundos);
            while (!condicion())
            {
                if (DateTime.Now > fin)
                    return false;
                Application.DoEvents();
                System.Threading.Thread.Sleep(5);
            }
            return true;
        }

        public void Pausa(int milisegundos)
        {
            Esperar(() => false, milisegundos);
        }

        // What the screen shows of the middle row of a control.
        public string Pantalla(Control control)
        {
            using (Bitmap imagen = new Bitmap(control.Width, 1))
            {
                using (Graphics g = Graphics.FromImage(imagen))
                    g.CopyFromScreen(control.PointToScreen(new Point(0, control.Height / 2)), Point.Empty, imagen.Size);
                return string.Join(",", Enumerable.Range(0, imagen.Width / 4).Select(x => imagen.GetPixel(x * 4, 0).ToArgb()));
            }
        }

        // Microseconds per frame, frame count, width and height from an AVI's main header.
        public static int[] Avi(string archivo)
        {
            byte[] datos = File.ReadAllBytes(archivo);
            Assert.Equal("RIFF", System.Text.Encoding.ASCII.GetString(datos, 0, 4));
            return new[] { 32, 48, 64, 68 }.Select(i => BitConverter.ToInt32(datos, i)).ToArray();
        }

        private void Atender(object sender, EventArgs e)
        {
            foreach (Form dialogo in Application.OpenForms.Cast<Form>().ToArray())
            {
                if (!dialogo.Modal || !atendidos.Add(dialogo))
                    continue;
                Button boton;
                FieldInfo texto = dialogo.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                if (texto != null)
                {
                    Mensajes.Add((string)texto.GetValue(dialogo));
                    boton = dialogo.Controls.OfType<Button>().First();
                }
                else
                {
                    string nombre = Archivos.Count > 0 ? Archivos.Dequeue() : null;
                    dialogo.Controls.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = nombre;
                    boton = dialogo.Controls.OfType<Button>().First(b => b.Text == (nombre == null ? "Cancel" : "Save"));
                    if (AlGuardar != null)
                        AlGuardar();
                }
                // Pressed from the message loop, not from this tick, so that a dialog the press
                // opens is answered too.
                dialogo.BeginInvoke((Action)boton.PerformClick);
            }
        }

        public void Dispose()
        {
            if (Ventana != null && !Ventana.IsDisposed)
                Ventana.Close();
            Pausa(100);
            timer.Dispose();
            Console.SetOut(consola);
            foreach (string variable in new[] { "DIVUSBRELOAD_PCA9536", "DIVUSBRELOAD_ENTRADAS", "DIVUSBRELOAD_DESCONECTADA" })
                Environment.SetEnvironmentVariable(variable, null);
            Directory.Delete(Carpeta, true);
        }
    }
}
