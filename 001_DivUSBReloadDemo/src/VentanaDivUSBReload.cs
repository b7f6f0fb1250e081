/*
 * Drives a video capture board through a `DivUSBReload` object: it starts the device, applies a
 * set of scaler timing values, then redraws the newest frame into `panelImagen` on every tick of a
 * Windows Forms timer. Picking a profile stops the timer, writes that profile's values to the
 * scaler, sets the frame size, video type and tick interval, then restarts the timer. Under the
 * "Personalizado" profile, each edited field is written to the library on its own and applied with
 * `SetISL`. The timer handler also counts down to a signal-status refresh, can read two control
 * inputs to save a snapshot or skip drawing, and passes the recording flag so frames go to an open
 * AVI writer. The library must be started (in the `Shown` handler) before any profile is selected,
 * and it is closed when the form closes.
 */
using System;
using System.Windows.Forms;
using LibreriaDivUSBReload;

namespace DivUSBReloadDemo
{
    public unsafe partial class VentanaDivUSBReload : Form
    {
        /// <summary>
        /// The integer value of each member, not its name, is passed to `MostrarImagenDivUSBReload`
        /// through `Convert.ToInt32`, so ENTRELAZADO=0, PROGRESIVO=1, PROGRESIVOHD=2. Reordering
        /// the members changes what the library receives.
        /// </summary>
        enum TipoDeVideo { ENTRELAZADO, PROGRESIVO, PROGRESIVOHD};
        /// <summary>
        /// The single handle to the capture library. The `Set*` calls only stage values on it, and
        /// `SetISL` then writes everything staged to the scaler, so a staged value does nothing
        /// until the next `SetISL` call.
        /// </summary>
        private DivUSBReload div_usb = new DivUSBReload();  // Objeto para usar la libreria
        /// <summary>
        /// With only `System.Windows.Forms` imported, this is the Forms timer, so ticks run on the
        /// UI thread and the handler may touch controls directly. It is not started here; each
        /// fixed profile sets its interval and starts it.
        /// </summary>
        private Timer timer_toma_imagen = new Timer();      // Timer para la toma de imagen

        /// <summary>
        /// Frame width in pixels passed to the library on every draw. Only the fixed profiles set
        /// it, so "Personalizado" keeps the width of the profile chosen before it.
        /// </summary>
        private int width_video;
        /// <summary>
        /// Frame height, set by the fixed profiles alongside `width_video` and kept unchanged under
        /// "Personalizado".
        /// </summary>
        private int height_video;
        /// <summary>
        /// Picks which of the three draw calls the timer makes and the recording frame rate. It is
        /// set by the profile handler and by `comboBoxModo`.
        /// </summary>
        private TipoDeVideo tipo_video;
        /// <summary>
        /// Tick countdown for the next signal-status read. It is set to 10 after a profile or input
        /// change, and status is read on the tick where it reaches 0. With CCIR's 20 ms interval
        /// that is about 200 ms later; 0 means no read is pending.
        /// </summary>
        private int actualizar_estado_senial = 0;
        /// <summary>
        /// 0 or 1 flag passed on every draw call to say whether the frame also goes to the video
        /// writer. Only `buttonGrabarVideo_Click` changes it.
        /// </summary>
        private int grabar_video = 0;

        // Constructor de la ventana
        public VentanaDivUSBReload()
        {
            // Builds the controls and hooks their events. No library call happens here, because
            // the device is only started once the window has been shown.
            InitializeComponent();

            // Hooks the frame handler. The timer stays idle until a profile starts it.
            timer_toma_imagen.Tick += new EventHandler(TimerEventTomaImagen);
        }

        // Al precionar el boton de salir.
        private void buttonSalir_Click(object sender, EventArgs e)
        {
            // Closing raises `FormClosed`, which stops the timer and closes the library.
            Close();
        }

        // Inicializa la DivUSB
        private void InicializarDivUSB()
        {
            // A negative return means the board could not be started. In that case the form is
            // disposed without ever selecting a profile, so the timer never starts.
            if (div_usb.InicializarDivUSBReload() < 0)
            {
                MessageBox.Show("Error al iniciar la capturadora.", "Error de inicialización.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                // Disposing here ends the window right after the error message, instead of leaving
                // an unusable form open.
                Dispose();
            }
            else
            {
                // Le quiero informar en que ventana debe redibuja las imágenes capturadas.
                // En este caso le indicamos que redibuje en esta ventana.
                div_usb.SetHandleVentana((int*)panelImagen.Handle);
                
                // Going from no selection to index 0 raises `comboBoxPerfil_SelectedIndexChanged`,
                // which configures CCIR and starts the timer. It comes after `SetHandleVentana` so
                // the very first frame already has a target window.
                comboBoxPerfil.SelectedIndex = 0;
            }
        }

        // Se activa cuando se termino de mostrar la ventana.
        private void VentanaDivUSBReload_Shown(object sender, EventArgs e)
        {
            // Started from `Shown` rather than the constructor, so `panelImagen` already has a
            // window handle to give the library and the error box appears over a visible window.
            InicializarDivUSB();
        }

        // Se activa con el timer para obtener la toma de imagen.
        private void TimerEventTomaImagen(Object myObject, EventArgs myEventArgs)
        {
            // Status is refreshed a set number of ticks after a change, not on every frame, which
            // gives the scaler time to measure the new signal.
            if (actualizar_estado_senial > 0)
            {
                // Decrements only while positive, so the read fires once per change and then the
                // counter rests at 0.
                actualizar_estado_senial--;
                // Example: after a profile change the value is 10; ticks 1 to 9 bring it down to
                // 1, and the tenth tick takes it to 0 and calls `ObtenerEstadoSenial`.
                if (actualizar_estado_senial == 0)
                    ObtenerEstadoSenial();
            }

            // Control inputs are read once per tick, only while this box is checked.
            if(checkBoxHabilitarSeniales.Checked)
            {
                // One register read gives both inputs as bits of an integer. Bit 1 asks for a
                // snapshot and bit 0 blocks drawing, as tested below.
                int seniales = div_usb.LeerRegistroPCA9536();
                // Example: `seniales` = 0b01 has bit 1 clear, so a snapshot is saved; bit 0 is
                // set, so this frame is then not drawn.
                if((seniales & 1<<1) == 0)               // Si D1 es "0", ha sido presionado D1
                {
                    // The save dialog runs its own message loop and Forms timer ticks keep
                    // arriving during it. Stopping the timer first prevents a held-down input from
                    // opening more dialogs on top of this one; it restarts once the dialog
                    // returns.
                    this.timer_toma_imagen.Stop();
                    GuardarImagen();
                    this.timer_toma_imagen.Start();
                }
                // Returning here skips drawing while bit 0 is 1, but the status countdown above
                // has already run for this tick.
                if((seniales & 1<<0) == 1)               // Si D2 es "1", no se muestra la imagen.
                    return;
            }

            // All three branches make the same call with the same size arguments; only the enum's
            // integer value differs, telling the library which source path to draw from.
            switch (tipo_video)
            {
                // Muestra la imagen proveniente del I3250.
                case TipoDeVideo.ENTRELAZADO:
                    // Sends the capture size and the current panel size, and the recording flag.
                    // If `grabar_video` is 1, this call also hands the frame to the open writer.
                    div_usb.MostrarImagenDivUSBReload(Convert.ToInt32(TipoDeVideo.ENTRELAZADO), grabar_video, width_video, height_video, panelImagen.Width, panelImagen.Height);
                    break;

                // Muestra la imagen proveniente del scaler ISL51002.
                case TipoDeVideo.PROGRESIVO:
                    div_usb.MostrarImagenDivUSBReload(Convert.ToInt32(TipoDeVideo.PROGRESIVO), grabar_video, width_video, height_video, panelImagen.Width, panelImagen.Height);  
                    break;

                // Muestra la imagen decodificada proveniente del scaler ISL51002.
                case TipoDeVideo.PROGRESIVOHD :
                    div_usb.MostrarImagenDivUSBReload(Convert.ToInt32(TipoDeVideo.PROGRESIVOHD), grabar_video, width_video, height_video, panelImagen.Width, panelImagen.Height);
                    break;
            }
        }

        // Cuando se cierra el formulario.
        private void VentanaDivUSBReload_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Stopped before the library is closed, so no later tick can call into a closed
            // device.
            timer_toma_imagen.Stop();

            // Also the last library call on this object; the recording is not closed separately
            // here.
            div_usb.CerrarDivUSBReload();     // Cierra las configuraciones de la DivUSB 
        }

        // Guarda en el scaler ISL51002 los valores de un perfil.
        private void ConfigurarISL(byte entrada, uint pixel_clock, uint de_start, uint de_width, uint line_start, uint line_width, byte afe_bw)
        {
            // Stages every scaler setting for one profile, then applies them all with a single
            // `SetISL`. The input comes first: 0 is the BNC entry and 1 the VGA entry, matching
            // `comboBoxEntradaVideo`'s item order.
            div_usb.SetInputVideo(entrada);
            // Sync source is fixed at 0 for every profile.
            div_usb.SetSyncSource(0);
            // The 8-bit gain goes in the upper byte: 55 << 8 = 14080. This matches the "55" shown
            // in `textBoxGain` and the shift in `textBoxGain_Leave`.
            div_usb.SetGreenGainReg(55 << 8);
            // Same upper-byte placement for offset: 128 << 8 = 32768, matching the "128" shown in
            // `textBoxOffset`.
            div_usb.SetGreenOffset(128 << 8);
            div_usb.SetPixelClock(pixel_clock);
            div_usb.SetDeStart(de_start);
            div_usb.SetDeWidth(de_width);
            div_usb.SetLineStart(line_start);
            div_usb.SetLineWidth(line_width);
            div_usb.SetAfeBW(afe_bw);
            // Only this call touches the hardware. On a negative return a message is shown, but
            // the staged values stay in the library and there is no retry.
            if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
        }

        // Configuración del modo CCIR.
        private void ConfigurarModoCCIR()
        {
            // Arguments are: input, pixel clock, DE start, DE width, line start, line width, AFE
            // BW. These numbers must stay equal to the texts written for case 0 in
            // `comboBoxPerfil_SelectedIndexChanged`. DE width 639 is `width_video` − 1; for these
            // interlaced profiles (line width + 1) × 2 gives `height_video`: (287 + 1) × 2 = 576.
            ConfigurarISL(0, 908, 114, 639, 19, 287, 14);
        }

        // Configuración del modo RS170.
        private void ConfigurarModoRS170()
        {
            // RS170 uses the same layout: DE width 639 for 640 pixels, and (247 + 1) × 2 = 496
            // lines, matching case 1.
            ConfigurarISL(0, 824, 100, 639, 10, 247, 14);
        }

        // Configuración del modo HR1249E.
        private void ConfigurarModoHR1249E()
        {
            // (511 + 1) × 2 = 1024 lines, matching case 2's height; DE width 1023 for 1024 pixels.
            ConfigurarISL(0, 1350, 150, 1023, 75, 511, 14);
        }

        // Configuración VGA 1280x720.
        private void ConfigurarVGA_1280x720()
        {
            // Input 1 selects VGA. For these progressive modes line width is height − 1 (719 for
            // 720) and DE width is width − 1 (1279 for 1280).
            ConfigurarISL(1, 1650, 218, 1279, 23, 719, 15);
        }

        // Configuración VGA 1280x1024.
        private void ConfigurarVGA_1280x1024()
        {
            // Line width 1023 for 1024 lines and DE width 1279 for 1280 pixels; the values must
            // match case 4's texts.
            ConfigurarISL(1, 1688, 245, 1279, 41, 1023, 15);
        }

        // Configuración VGA 1920x1080.
        private void ConfigurarVGA_1920x1080()
        {
            // DE width 1919 and line width 1079 give 1920 × 1080, matching case 5.
            ConfigurarISL(1, 2200, 144, 1919, 40, 1079, 15);
        }

        // Al cambiar de perfil.
        private void comboBoxPerfil_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Each fixed profile follows the same order: stop the timer, set size and type, write
            // the scaler, set the interval, restart, then mirror the values into disabled
            // controls. Assigning text does not raise `Leave`, so the mirrored values are not
            // written a second time. Case 6 only unlocks the controls.
            switch(comboBoxPerfil.SelectedIndex)
            {
                // Modo CCIR
                case 0:
                    // Stopping first keeps ticks from drawing with a half-changed size or type
                    // while the scaler is being rewritten.
                    timer_toma_imagen.Stop();

                    width_video = 640;
                    height_video = 576;
                    tipo_video = TipoDeVideo.ENTRELAZADO;

                    ConfigurarModoCCIR();
                    // 1000 / 20 = 50 ticks per second.
                    timer_toma_imagen.Interval = 20;      // 50 Hz
                    timer_toma_imagen.Start();

                    // Valores a usar en la configuración del ISL51002
                    comboBoxEntradaVideo.SelectedIndex = 0;          comboBoxEntradaVideo.Enabled = false;
                    comboBoxModo.SelectedIndex = 0;                  comboBoxModo.Enabled = false;
                    textBoxGain.Text = "55";                         textBoxGain.Enabled = false;
                    textBoxOffset.Text = "128";                      textBoxOffset.Enabled = false;
                    textBoxPixelClock.Text = "908";                  textBoxPixelClock.Enabled = false;
                    textBoxDeStart.Text = "114";                     textBoxDeStart.Enabled = false;
                    textBoxDeWidth.Text = "639";                     textBoxDeWidth.Enabled = false;
                    textBoxLineStart.Text = "19";                    textBoxLineStart.Enabled = false;
                    textBoxLineWidth.Text = "287";                   textBoxLineWidth.Enabled = false;
                    textBoxAfeBw.Text = "14";                        textBoxAfeBw.Enabled = false;
                    // This must come after the `comboBoxModo` assignment: the mode handler
                    // re-enables this checkbox for index 0, and this line disables it again.
                    // `SetCampoImpar(0)` keeps the library matched to the unchecked box.
                    checkBoxInvertirCampo.Enabled = false;           checkBoxInvertirCampo.Checked = false; div_usb.SetCampoImpar(0);
                    break;
                    
                // Modo RS170
                case 1:
                    timer_toma_imagen.Stop();

                    width_video = 640;
                    height_video = 496;
                    tipo_video = TipoDeVideo.ENTRELAZADO;

                    ConfigurarModoRS170();
                    // 1000 / 16 = 62.5 ticks per second, because the interval is a whole number of
                    // milliseconds.
                    timer_toma_imagen.Interval = 16;      // 60 Hz
                    timer_toma_imagen.Start();

                    // Valores a usar en la configuración del ISL51002
                    comboBoxEntradaVideo.SelectedIndex = 0;         comboBoxEntradaVideo.Enabled = false;
                    comboBoxModo.SelectedIndex = 0;                 comboBoxModo.Enabled = false;
                    textBoxGain.Text = "55";                        textBoxGain.Enabled = false;
                    textBoxOffset.Text = "128";                     textBoxOffset.Enabled = false;
                    textBoxPixelClock.Text = "824";                 textBoxPixelClock.Enabled = false;
                    textBoxDeStart.Text = "100";                    textBoxDeStart.Enabled = false;
                    textBoxDeWidth.Text = "639";                    textBoxDeWidth.Enabled = false;
                    textBoxLineStart.Text = "10";                   textBoxLineStart.Enabled = false;
                    textBoxLineWidth.Text = "247";                  textBoxLineWidth.Enabled = false;
                    textBoxAfeBw.Text = "14";                       textBoxAfeBw.Enabled = false;
                    // RS170 is the only fixed profile that checks the box and sends
                    // `SetCampoImpar(1)`.
                    checkBoxInvertirCampo.Enabled = false;          checkBoxInvertirCampo.Checked = true; div_usb.SetCampoImpar(1);
                    break;

                // Modo HR1249.
                case 2:
                    timer_toma_imagen.Stop();

                    width_video = 1024;
                    height_video = 1024;
                    tipo_video = TipoDeVideo.ENTRELAZADO;

                    ConfigurarModoHR1249E();
                    timer_toma_imagen.Interval = 20;
                    timer_toma_imagen.Start();

                    // Valores a usar en la configuración del ISL51002
                    comboBoxEntradaVideo.SelectedIndex = 0;         comboBoxEntradaVideo.Enabled = false;
                    comboBoxModo.SelectedIndex = 0;                 comboBoxModo.Enabled = false;
                    textBoxGain.Text = "55";                        textBoxGain.Enabled = false;
                    textBoxOffset.Text = "128";                     textBoxOffset.Enabled = false;
                    textBoxPixelClock.Text = "1350";                textBoxPixelClock.Enabled = false;
                    textBoxDeStart.Text = "150";                    textBoxDeStart.Enabled = false;
                    textBoxDeWidth.Text = "1023";                   textBoxDeWidth.Enabled = false;
                    textBoxLineStart.Text = "75";                   textBoxLineStart.Enabled = false;
                    textBoxLineWidth.Text = "511";                  textBoxLineWidth.Enabled = false;
                    textBoxAfeBw.Text = "14";                       textBoxAfeBw.Enabled = false;
                    checkBoxInvertirCampo.Enabled = false;          checkBoxInvertirCampo.Checked = false; div_usb.SetCampoImpar(0);
                    break;

                // Resolución 1280x720(Progresivo).
                case 3:
                    timer_toma_imagen.Stop();

                    width_video = 1280;
                    height_video = 720;
                    tipo_video = TipoDeVideo.PROGRESIVO;

                    ConfigurarVGA_1280x720();
                    // An 8 ms interval asks for up to 125 ticks per second for the progressive
                    // modes.
                    timer_toma_imagen.Interval = 8;
                    timer_toma_imagen.Start();

                    // Valores a usar en la configuración del ISL51002
                    comboBoxEntradaVideo.SelectedIndex = 1;         comboBoxEntradaVideo.Enabled = false;     
                    comboBoxModo.SelectedIndex = 1;                 comboBoxModo.Enabled = false;
                    textBoxGain.Text = "55";                        textBoxGain.Enabled = false;              
                    textBoxOffset.Text = "128";                     textBoxOffset.Enabled = false;            
                    textBoxPixelClock.Text = "1650";                textBoxPixelClock.Enabled = false;        
                    textBoxDeStart.Text = "218";                    textBoxDeStart.Enabled = false;           
                    textBoxDeWidth.Text = "1279";                   textBoxDeWidth.Enabled = false;           
                    textBoxLineStart.Text = "23";                   textBoxLineStart.Enabled = false;         
                    textBoxLineWidth.Text = "719";                  textBoxLineWidth.Enabled = false;         
                    textBoxAfeBw.Text = "15";                       textBoxAfeBw.Enabled = false;               
                    // Progressive profiles only disable the checkbox. They leave its checked state
                    // and the last `SetCampoImpar` value as they were.
                    checkBoxInvertirCampo.Enabled = false;     
                    break;

                // Resolución 1280x1024(Progresivo).
                case 4:
                    timer_toma_imagen.Stop();

                    width_video = 1280;
                    height_video = 1024;
                    // 1280×1024 is routed as PROGRESIVOHD, not PROGRESIVO, so the draw call passes
                    // 2 and a recording runs at 12 fps.
                    tipo_video = TipoDeVideo.PROGRESIVOHD;

                    ConfigurarVGA_1280x1024();
                    timer_toma_imagen.Interval = 8;
                    timer_toma_imagen.Start();

                    // Valores a usar en la configuración del ISL51002
                    comboBoxEntradaVideo.SelectedIndex = 1;         comboBoxEntradaVideo.Enabled = false;    
                    comboBoxModo.SelectedIndex = 2;                 comboBoxModo.Enabled = false;
                    textBoxGain.Text = "55";                        textBoxGain.Enabled = false;             
                    textBoxOffset.Text = "128";                     textBoxOffset.Enabled = false;           
                    textBoxPixelClock.Text = "1688";                textBoxPixelClock.Enabled = false;       
                    textBoxDeStart.Text = "245";                    textBoxDeStart.Enabled = false;          
                    textBoxDeWidth.Text = "1279";                   textBoxDeWidth.Enabled = false;          
                    textBoxLineStart.Text = "41";                   textBoxLineStart.Enabled = false;        
                    textBoxLineWidth.Text = "1023";                 textBoxLineWidth.Enabled = false;        
                    textBoxAfeBw.Text = "15";                       textBoxAfeBw.Enabled = false;            
                    checkBoxInvertirCampo.Enabled = false;    
                    break;

                // Resolución 1920x1080.
                case 5:
                    timer_toma_imagen.Stop();

                    width_video = 1920;
                    height_video = 1080;
                    tipo_video = TipoDeVideo.PROGRESIVOHD;

                    ConfigurarVGA_1920x1080();
                    timer_toma_imagen.Interval = 8;
                    timer_toma_imagen.Start();

                    // Valores a usar en la configuración del ISL51002
                    comboBoxEntradaVideo.SelectedIndex = 1;         comboBoxEntradaVideo.Enabled = false;
                    comboBoxModo.SelectedIndex = 2;                 comboBoxModo.Enabled = false;
                    textBoxGain.Text = "55";                        textBoxGain.Enabled = false;
                    textBoxOffset.Text = "128";                     textBoxOffset.Enabled = false;
                    textBoxPixelClock.Text = "2200";                textBoxPixelClock.Enabled = false;
                    textBoxDeStart.Text = "144";                    textBoxDeStart.Enabled = false;
                    textBoxDeWidth.Text = "1919";                   textBoxDeWidth.Enabled = false;
                    textBoxLineStart.Text = "40";                   textBoxLineStart.Enabled = false;
                    textBoxLineWidth.Text = "1079";                 textBoxLineWidth.Enabled = false;
                    textBoxAfeBw.Text = "15";                       textBoxAfeBw.Enabled = false;
                    checkBoxInvertirCampo.Enabled = false;          
                    break;     

                // Personalizado.
                case 6:
                    comboBoxEntradaVideo.Enabled = true;
                    comboBoxModo.Enabled = true; 
                    textBoxGain.Enabled = true;
                    textBoxOffset.Enabled = true;
                    textBoxPixelClock.Enabled = true;
                    textBoxDeStart.Enabled = true;
                    textBoxDeWidth.Enabled = true;
                    textBoxLineStart.Enabled = true;
                    textBoxLineWidth.Enabled = true;
                    textBoxAfeBw.Enabled = true;
                    // Field inversion is offered only when the current mode is interlaced (index
                    // 0), matching the rule in `comboBoxModo_SelectedIndexChanged`.
                    if (comboBoxModo.SelectedIndex == 0)
                        checkBoxInvertirCampo.Enabled = true;     
                    else 
                        checkBoxInvertirCampo.Enabled = false;
                    break;
            }

            // Runs after every profile, including "Personalizado", so the detected-signal panel
            // refreshes ten ticks later.
            actualizar_estado_senial = 10;
        }

        // Al cambiar la entrada de video (Solo con perfil Personalizado)
        private void comboBoxEntradaVideo_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 (BNC) or 1 (VGA) is sent as the input number. This also runs when a fixed
            // profile sets the index in code, rewriting the scaler once more.
            div_usb.SetInputVideo(Convert.ToByte(comboBoxEntradaVideo.SelectedIndex));
            if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);

            // Restarts the status countdown so presence is checked again against the new input.
            actualizar_estado_senial = 10;
        }

        // Al cambiar el modo (Solo con perfil Personalizado)
        private void comboBoxModo_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Only changes which draw path the next tick uses and whether inversion is offered.
            // Nothing is written to the scaler here.
            switch(comboBoxModo.SelectedIndex)
            {
                // Modo entrelazado
                case 0:
                    tipo_video = TipoDeVideo.ENTRELAZADO;
                    checkBoxInvertirCampo.Enabled = true;    
                    break;

                // Modo progresivo
                case 1:
                    tipo_video = TipoDeVideo.PROGRESIVO;
                    checkBoxInvertirCampo.Enabled = false;    
                    break;

                // Modo progresivo HD
                case 2:
                    tipo_video = TipoDeVideo.PROGRESIVOHD;
                    checkBoxInvertirCampo.Enabled = false;    
                    break;
            }
        }

        // Al editar la ganancia.
        private void textBoxGain_Leave(object sender, EventArgs e)
        {
            try 
            {
                // Text that is not a whole number from 0 to 65535, including empty or negative
                // text, makes `Parse` throw; the catch block then resets the field. This handler
                // can only run under "Personalizado", since disabled boxes cannot take focus.
                uint gain = UInt16.Parse(textBoxGain.Text);
                // A uint is never below 0, so this only checks the 255 upper limit. Example: "300"
                // passes `Parse`, fails here, and the gain is set to 0.
                if (gain >= 0 && gain <= 255)
                {
                    // Same upper-byte placement as `ConfigurarISL`: "55" becomes 14080.
                    div_usb.SetGreenGainReg(gain << 8);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
                else
                {
                    MessageBox.Show("El rango de ganancia debe ser entre 0 - 255.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                    // After a rejected entry, the field, the staged value and the hardware are all
                    // reset to 0 so the three agree.
                    textBoxGain.Text = "0";
                    div_usb.SetGreenGainReg(0);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
            }
            catch(Exception ex)
            {
                // Input that cannot be parsed gets the same reset to 0 as an out-of-range value.
                MessageBox.Show("Error de ingreso.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                textBoxGain.Text = "0";
                div_usb.SetGreenGainReg(0);
                if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                    MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
            }
        }

        // Al editar el offset.
        private void textBoxOffset_Leave(object sender, EventArgs e)
        {
            try 
            {
                // Parsing and limits follow the gain handler: 0 to 255, placed in the upper byte.
                uint offset = UInt16.Parse(textBoxOffset.Text);
                if (offset >= 0 && offset <= 255)
                {
                    // Example: "128" becomes 32768, the value every fixed profile uses.
                    div_usb.SetGreenOffset(offset << 8);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
                else
                {
                    MessageBox.Show("El rango de offset debe ser entre 0 - 255.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                    textBoxOffset.Text = "0";
                    div_usb.SetGreenOffset(0);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
            }
            catch(Exception ex)
            {
                MessageBox.Show("Error de ingreso.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                textBoxOffset.Text = "0";
                div_usb.SetGreenOffset(0);
                if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                    MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
            }
        }

        // Al editar el Pixel Clock.
        private void textBoxPixelClock_Leave(object sender, EventArgs e)
        {
            try
            {
                // Pixel clock must be from 1 to 3500, so 0 is rejected.
                uint pixelclock = UInt16.Parse(textBoxPixelClock.Text);
                if (pixelclock > 0 && pixelclock<=3500)
                {
                    div_usb.SetPixelClock(pixelclock);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
                else
                {
                    MessageBox.Show("El rango del pixel clock debe ser entre 1 - 3500.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                    // Rejected pixel-clock input falls back to 1, the lowest accepted value, not
                    // 0.
                    textBoxPixelClock.Text = "1";
                    div_usb.SetPixelClock(1);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
            }
            catch(Exception ex)
            {
                MessageBox.Show("Error de ingreso.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                textBoxPixelClock.Text = "1";
                div_usb.SetPixelClock(1);
                if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                    MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
            }
        }

        // Al editar DE start.
        private void textBoxDeStart_Leave(object sender, EventArgs e)
        {
            try 
            {
                uint destart = UInt16.Parse(textBoxDeStart.Text);
                // Accepts 0 to 1500, but the reset below uses 1.
                if (destart >= 0 && destart <= 1500)
                {
                    div_usb.SetDeStart(destart);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
                else
                {
                    MessageBox.Show("El rango de DE Start debe ser entre 0 - 1500.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                    // Rejected DE start input becomes 1, both in the box and in the library.
                    textBoxDeStart.Text = "1";
                    div_usb.SetDeStart(1);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
            }
            catch(Exception ex)
            {
                MessageBox.Show("Error de ingreso.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                textBoxDeStart.Text = "1";
                div_usb.SetDeStart(1);
                if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                    MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
            }
        }

        // Al editar DE witdh.
        private void textBoxDeWidth_Leave(object sender, EventArgs e)
        {
            try 
            {
                uint dewidth = UInt16.Parse(textBoxDeWidth.Text);
                // DE width accepts 1 to 2500, which covers the 1919 used by the 1920×1080 profile.
                if (dewidth > 0 && dewidth <= 2500)
                {
                    div_usb.SetDeWidth(dewidth);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
                else
                {
                    MessageBox.Show("El rango de DE Witdh debe ser entre 1 - 2500.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                    // Falls back to 1, the lowest accepted width.
                    textBoxDeWidth.Text = "1";
                    div_usb.SetDeWidth(1);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
            }
            catch(Exception ex)
            {
                MessageBox.Show("Error de ingreso.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                textBoxDeWidth.Text = "1";
                div_usb.SetDeWidth(1);
                if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                    MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
            }
        }

        // Al editar el Line Start.
        private void textBoxLineStart_Leave(object sender, EventArgs e)
        {
            try 
            {
                uint linestart = UInt16.Parse(textBoxLineStart.Text);
                // Accepts 0 to 1500, and the reset value is 0.
                if (linestart >= 0 && linestart <= 1500)
                {
                    div_usb.SetLineStart(linestart);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
                else
                {
                    MessageBox.Show("El rango de Line Start debe ser entre 0 - 1500.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                    textBoxLineStart.Text = "0";
                    div_usb.SetLineStart(0);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
            }
            catch(Exception ex)
            {
                MessageBox.Show("Error de ingreso.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                textBoxLineStart.Text = "0";
                div_usb.SetLineStart(0);
                if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                    MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
            }
        }

        // Al editar el Line Width.
        private void textBoxLineWidth_Leave(object sender, EventArgs e)
        {
            try 
            {
                uint linewidth = UInt16.Parse(textBoxLineWidth.Text);
                // Accepts 1 to 1500, which covers 1079, the largest line width among the fixed
                // profiles.
                if (linewidth != 0 && linewidth <= 1500)
                {
                    div_usb.SetLineWidth(linewidth);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
                else
                {
                    MessageBox.Show("El rango de Line Width debe ser entre 1 - 1500.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                    // Falls back to 1, the lowest accepted value.
                    textBoxLineWidth.Text = "1";
                    div_usb.SetLineWidth(1);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
            }
            catch(Exception ex)
            {
                MessageBox.Show("Error de ingreso.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                textBoxLineWidth.Text = "1";
                div_usb.SetLineWidth(1);
                if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                    MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
            }
        }

        // Al editar AFE BW.
        private void textBoxAfeBw_Leave(object sender, EventArgs e)
        {
            try 
            {
                uint afe = UInt16.Parse(textBoxAfeBw.Text);
                // Accepts 0 to 15; the fixed profiles use 14 (BNC) and 15 (VGA).
                if (afe >= 0 && afe <= 15)
                {
                    // The cast to byte is lossless because the check above keeps the value at 15
                    // or less.
                    div_usb.SetAfeBW((byte)afe);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
                else
                {
                    MessageBox.Show("El rango de AFE BW debe ser entre 0 - 15.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                    textBoxAfeBw.Text = "0";
                    div_usb.SetAfeBW(0);
                    if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                        MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error de ingreso.", "Error de ingreso.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                textBoxAfeBw.Text = "0";
                div_usb.SetAfeBW(0);
                if (div_usb.SetISL() < 0)            // Guardar las configuraciones en el scaler ISL51002.
                    MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
            }
        }

        // Al editar CampoImpar.
        private void checkBoxInvertirCampo_Click(object sender, EventArgs e)
        {
            // `AutoCheck` is false, so a click does not toggle the box by itself. The handler
            // flips it here and sends the matching value in the same step, keeping the box and the
            // library in agreement.
            if (checkBoxInvertirCampo.Checked)
            {
                checkBoxInvertirCampo.Checked = false;
                div_usb.SetCampoImpar(0);
            }
            else
            {
                checkBoxInvertirCampo.Checked = true;
                div_usb.SetCampoImpar(1);
            }
        }

        // Habilitar lectura de señales de control.
        private void checkBoxHabilitarSeniales_Click(object sender, EventArgs e)
        {
            // Also uses `AutoCheck` false with a manual toggle. No library call is needed because
            // the timer reads `Checked` on every tick.
            if (checkBoxHabilitarSeniales.Checked)
                checkBoxHabilitarSeniales.Checked = false;
            else
                checkBoxHabilitarSeniales.Checked = true;
        }

        // Obtiene el estado del scaler ISL51002 con la selección actual.
        private void ObtenerEstadoSenial()
        {
            // Obtiene el estado del scaler.
            div_usb.GetEstadoISL();

            // Lee el tiempo vertical y horizontal detectado por el scaler.
            textBoxTiempoVertical.Text = (div_usb.GetTiempoVerticalISL()*1000).ToString("##.##");
            // Multiplying by 1000000 gives microseconds for the "uS" label; for example, 0.000064
            // becomes "64".
            textBoxTiempoHorizontal.Text = (div_usb.GetTiempoHorizontalISL()*1000000).ToString("##.##");

            // Lee si la imagen es entrelazada.
            if (div_usb.GetEntrelazadoISL() != 0)
                checkBoxEntrelazada.Checked = true;
            else
                checkBoxEntrelazada.Checked = false;

            // Lee si hay presencia de señal.
            uint video_activity = div_usb.GetVideoActivityISL();

            // Presence depends on the selected input: the low four bits of the activity value are
            // checked for BNC and the high four bits for VGA.
            if ( comboBoxEntradaVideo.SelectedIndex == 0 )       // Si la entrada de video seleccionada es BNC.
            {
                // Example: an activity value of 0x30 has a zero low nibble, so BNC shows no signal
                // while VGA would show one.
                if ((video_activity & 0x0F) == 0)
                    checkBoxPresenciaSenial.Checked = false;
                else
                    checkBoxPresenciaSenial.Checked = true;
            }
            else                                                  // Si la entrada de video seleccionada es VGA.
            {
                if ((video_activity & 0xF0) == 0)
                    checkBoxPresenciaSenial.Checked = false;
                else
                    checkBoxPresenciaSenial.Checked = true;
            }
        }

        // Obtener el estado del scaler a modo de prueba.
        private void button1_Click(object sender, EventArgs e)
        {
            ObtenerEstadoSenial();
        }

        // Convierte un string a un sbyte*
        public static sbyte *ConvertirStringASbytePtr(string dato)
        {
            // Returns an unmanaged, zero-terminated 8-bit copy of the string. The caller owns the
            // memory and must release it with `Marshal.FreeHGlobal`, as both callers do.
            sbyte *dato_sbyte_ptr;

            // Null input returns a null pointer and allocates nothing.
            if (dato == null)
                return (null);

            int dato_length = dato.Length;                                  // Largo del dato a convertir.
            // One byte per character plus one for the terminator: "a.bmp" takes 6 bytes.
            dato_sbyte_ptr = (sbyte*)System.Runtime.InteropServices.Marshal.AllocHGlobal(dato_length + 1);

            // Each UTF-16 character is cut down to its low 8 bits by the unchecked cast, so only
            // single-byte characters come through as typed.
            for (int i = 0; i < dato_length; i++)
                dato_sbyte_ptr[i] = (sbyte)dato[i];
            // The terminator marks the end of the string, because the pointer carries no length.
            dato_sbyte_ptr[dato_length] = 0;                                // Agregar terminador nulo al string.

            return (dato_sbyte_ptr);
        }

        // Guardar una imagen.
        private void GuardarImagen()
        {
            try
            {
                // Used both by the button and by the control-input path in the timer handler; the
                // caller is responsible for stopping the timer around it.
                SaveFileDialog save_file = new SaveFileDialog();
                save_file.Filter = "Archivos BMP (*.bmp)|*.bmp|Archivos JPEG Lossy (*.jpg)|*.jpg";
                // FilterIndex is 1-based, so BMP is preselected.
                save_file.FilterIndex = 1;

                // Cancelling returns before any memory is allocated, so there is nothing to free.
                if (save_file.ShowDialog() != DialogResult.OK)
                    return;

                sbyte *nombre_archivo;

                nombre_archivo = ConvertirStringASbytePtr(save_file.FileName);

                // Saves the last captured frame under the chosen path; the buffer is freed right
                // after the call returns.
                div_usb.GuardarUltimaImagenDivUSBReload(nombre_archivo);
                System.Runtime.InteropServices.Marshal.FreeHGlobal((IntPtr)nombre_archivo);
            }
            catch(Exception ex)
            {
                // Any exception from the dialog, the allocation or the library is shown as one
                // generic save error.
                MessageBox.Show("Se produjo un error al guardar la imagen.", "Error al guardar.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
            }
        }

        // Guardar imagen invocado desde el botón.
        private void buttonGuardarImagen_Click(object sender, EventArgs e)
        {
            GuardarImagen();
        }

        // Al precionar el botón de grabar video.
        private void buttonGrabarVideo_Click(object sender, EventArgs e)
        {
            // One button toggles recording: when the flag is 0 it opens a writer, otherwise it
            // stops the current one.
            if (grabar_video == 0)
            {
                try
                {
                    SaveFileDialog save_file = new SaveFileDialog();
                    save_file.Filter = "Archivos AVI (*.avi)|*.avi";
                    save_file.FilterIndex = 1;

                    if (save_file.ShowDialog() != DialogResult.OK)
                        return;

                    sbyte*  nombre_archivo;
                    float   fps;

                    nombre_archivo = ConvertirStringASbytePtr(save_file.FileName);
                    // HD progressive video records at 12 fps; interlaced and 1280×720 progressive
                    // record at 25 fps.
                    if (this.tipo_video == TipoDeVideo.PROGRESIVOHD)
                        fps = 12;           // Frames por segundo de la grabacion del video.
                    else
                        fps = 25;            // Frames por segundo de la grabacion del video.
                        
                    // Only a result above 0 counts as success, so 0 is treated as a failure too,
                    // unlike the `< 0` checks used for the scaler.
                    int resultado = div_usb.InicializarVideoWriter(nombre_archivo, fps);
                    // Freed right after the call, whether it succeeded or failed.
                    System.Runtime.InteropServices.Marshal.FreeHGlobal((IntPtr)nombre_archivo);
                    if (resultado > 0)
                    {
                        // From the next tick on, each drawn frame is also sent to the writer.
                        grabar_video = 1;
                        buttonGrabarVideo.Text = "&Parar";
                    }
                    else
                        MessageBox.Show("Se produjo un error al grabar el video.", "Error al grabar.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Se produjo un error al grabar el video.", "Error al grabar.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                }
            }
            else
            {
                // Clearing the flag first means no later tick passes 1 after the writer is closed.
                grabar_video = 0;
                div_usb.CerrarGrabacion();
                buttonGrabarVideo.Text = "Grabar &Video";
            }
        }
    }
}
