namespace DivUSBReloadDemo
{
    partial class VentanaDivUSBReload
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(VentanaDivUSBReload));
            this.panelImagen = new System.Windows.Forms.Panel();
            this.buttonSalir = new System.Windows.Forms.Button();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.checkBoxInvertirCampo = new System.Windows.Forms.CheckBox();
            this.label11 = new System.Windows.Forms.Label();
            this.comboBoxModo = new System.Windows.Forms.ComboBox();
            this.label10 = new System.Windows.Forms.Label();
            this.textBoxOffset = new System.Windows.Forms.TextBox();
            this.label9 = new System.Windows.Forms.Label();
            this.textBoxGain = new System.Windows.Forms.TextBox();
            this.comboBoxPerfil = new System.Windows.Forms.ComboBox();
            this.label8 = new System.Windows.Forms.Label();
            this.textBoxAfeBw = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.textBoxLineWidth = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.textBoxLineStart = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.textBoxDeWidth = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.textBoxDeStart = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.textBoxPixelClock = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.comboBoxEntradaVideo = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.checkBoxHabilitarSeniales = new System.Windows.Forms.CheckBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.label15 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.textBoxTiempoVertical = new System.Windows.Forms.TextBox();
            this.textBoxTiempoHorizontal = new System.Windows.Forms.TextBox();
            this.label13 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.checkBoxEntrelazada = new System.Windows.Forms.CheckBox();
            this.checkBoxPresenciaSenial = new System.Windows.Forms.CheckBox();
            this.buttonGuardarImagen = new System.Windows.Forms.Button();
            this.buttonGrabarVideo = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // panelImagen
            // 
            this.panelImagen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelImagen.Location = new System.Drawing.Point(12, 12);
            this.panelImagen.Name = "panelImagen";
            this.panelImagen.Size = new System.Drawing.Size(960, 960);
            this.panelImagen.TabIndex = 0;
            // 
            // buttonSalir
            // 
            this.buttonSalir.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.buttonSalir.Location = new System.Drawing.Point(1217, 940);
            this.buttonSalir.Name = "buttonSalir";
            this.buttonSalir.Size = new System.Drawing.Size(128, 32);
            this.buttonSalir.TabIndex = 1;
            this.buttonSalir.Text = "&Salir";
            this.buttonSalir.UseVisualStyleBackColor = true;
            this.buttonSalir.Click += new System.EventHandler(this.buttonSalir_Click);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.checkBoxInvertirCampo);
            this.groupBox1.Controls.Add(this.label11);
            this.groupBox1.Controls.Add(this.comboBoxModo);
            this.groupBox1.Controls.Add(this.label10);
            this.groupBox1.Controls.Add(this.textBoxOffset);
            this.groupBox1.Controls.Add(this.label9);
            this.groupBox1.Controls.Add(this.textBoxGain);
            this.groupBox1.Controls.Add(this.comboBoxPerfil);
            this.groupBox1.Controls.Add(this.label8);
            this.groupBox1.Controls.Add(this.textBoxAfeBw);
            this.groupBox1.Controls.Add(this.label7);
            this.groupBox1.Controls.Add(this.textBoxLineWidth);
            this.groupBox1.Controls.Add(this.label5);
            this.groupBox1.Controls.Add(this.textBoxLineStart);
            this.groupBox1.Controls.Add(this.label6);
            this.groupBox1.Controls.Add(this.textBoxDeWidth);
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.textBoxDeStart);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.textBoxPixelClock);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.comboBoxEntradaVideo);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupBox1.Location = new System.Drawing.Point(978, 12);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(367, 423);
            this.groupBox1.TabIndex = 2;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Configuración de Video";
            // 
            // checkBoxInvertirCampo
            // 
            this.checkBoxInvertirCampo.AutoCheck = false;
            this.checkBoxInvertirCampo.AutoSize = true;
            this.checkBoxInvertirCampo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.checkBoxInvertirCampo.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.checkBoxInvertirCampo.Location = new System.Drawing.Point(216, 383);
            this.checkBoxInvertirCampo.Name = "checkBoxInvertirCampo";
            this.checkBoxInvertirCampo.Size = new System.Drawing.Size(131, 24);
            this.checkBoxInvertirCampo.TabIndex = 20;
            this.checkBoxInvertirCampo.Text = "&Invertir Campo";
            this.checkBoxInvertirCampo.UseVisualStyleBackColor = true;
            this.checkBoxInvertirCampo.Click += new System.EventHandler(this.checkBoxInvertirCampo_Click);
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label11.Location = new System.Drawing.Point(91, 96);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(53, 20);
            this.label11.TabIndex = 19;
            this.label11.Text = "Modo:";
            // 
            // comboBoxModo
            // 
            this.comboBoxModo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxModo.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.comboBoxModo.FormattingEnabled = true;
            this.comboBoxModo.Items.AddRange(new object[] {
            "Entrelazado",
            "Progresivo",
            "Progresivo HD"});
            this.comboBoxModo.Location = new System.Drawing.Point(150, 93);
            this.comboBoxModo.Name = "comboBoxModo";
            this.comboBoxModo.Size = new System.Drawing.Size(197, 28);
            this.comboBoxModo.TabIndex = 18;
            this.comboBoxModo.SelectedIndexChanged += new System.EventHandler(this.comboBoxModo_SelectedIndexChanged);
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label10.Location = new System.Drawing.Point(87, 162);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(57, 20);
            this.label10.TabIndex = 17;
            this.label10.Text = "Offset:";
            // 
            // textBoxOffset
            // 
            this.textBoxOffset.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBoxOffset.Location = new System.Drawing.Point(239, 159);
            this.textBoxOffset.Name = "textBoxOffset";
            this.textBoxOffset.Size = new System.Drawing.Size(108, 26);
            this.textBoxOffset.TabIndex = 16;
            this.textBoxOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBoxOffset.Leave += new System.EventHandler(this.textBoxOffset_Leave);
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label9.Location = new System.Drawing.Point(62, 130);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(82, 20);
            this.label9.TabIndex = 15;
            this.label9.Text = "Ganancia:";
            // 
            // textBoxGain
            // 
            this.textBoxGain.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBoxGain.Location = new System.Drawing.Point(239, 127);
            this.textBoxGain.Name = "textBoxGain";
            this.textBoxGain.Size = new System.Drawing.Size(108, 26);
            this.textBoxGain.TabIndex = 14;
            this.textBoxGain.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBoxGain.Leave += new System.EventHandler(this.textBoxGain_Leave);
            // 
            // comboBoxPerfil
            // 
            this.comboBoxPerfil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxPerfil.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.comboBoxPerfil.FormattingEnabled = true;
            this.comboBoxPerfil.Items.AddRange(new object[] {
            "CCIR",
            "RS170",
            "HR1249E",
            "VGA 1280x720@60Hz",
            "VGA 1280x1024@60Hz",
            "VGA 1920x1080@60Hz",
            "Personalizado"});
            this.comboBoxPerfil.Location = new System.Drawing.Point(150, 25);
            this.comboBoxPerfil.Name = "comboBoxPerfil";
            this.comboBoxPerfil.Size = new System.Drawing.Size(197, 28);
            this.comboBoxPerfil.TabIndex = 3;
            this.comboBoxPerfil.SelectedIndexChanged += new System.EventHandler(this.comboBoxPerfil_SelectedIndexChanged);
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label8.Location = new System.Drawing.Point(96, 28);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(48, 20);
            this.label8.TabIndex = 3;
            this.label8.Text = "Perfil:";
            // 
            // textBoxAfeBw
            // 
            this.textBoxAfeBw.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBoxAfeBw.Location = new System.Drawing.Point(239, 351);
            this.textBoxAfeBw.Name = "textBoxAfeBw";
            this.textBoxAfeBw.Size = new System.Drawing.Size(108, 26);
            this.textBoxAfeBw.TabIndex = 13;
            this.textBoxAfeBw.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBoxAfeBw.Leave += new System.EventHandler(this.textBoxAfeBw_Leave);
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label7.Location = new System.Drawing.Point(69, 354);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(75, 20);
            this.label7.TabIndex = 12;
            this.label7.Text = "AFE BW:";
            // 
            // textBoxLineWidth
            // 
            this.textBoxLineWidth.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBoxLineWidth.Location = new System.Drawing.Point(239, 319);
            this.textBoxLineWidth.Name = "textBoxLineWidth";
            this.textBoxLineWidth.Size = new System.Drawing.Size(108, 26);
            this.textBoxLineWidth.TabIndex = 11;
            this.textBoxLineWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBoxLineWidth.Leave += new System.EventHandler(this.textBoxLineWidth_Leave);
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label5.Location = new System.Drawing.Point(56, 322);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(88, 20);
            this.label5.TabIndex = 10;
            this.label5.Text = "Line Width:";
            // 
            // textBoxLineStart
            // 
            this.textBoxLineStart.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBoxLineStart.Location = new System.Drawing.Point(239, 287);
            this.textBoxLineStart.Name = "textBoxLineStart";
            this.textBoxLineStart.Size = new System.Drawing.Size(108, 26);
            this.textBoxLineStart.TabIndex = 9;
            this.textBoxLineStart.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBoxLineStart.Leave += new System.EventHandler(this.textBoxLineStart_Leave);
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label6.Location = new System.Drawing.Point(62, 290);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(82, 20);
            this.label6.TabIndex = 8;
            this.label6.Text = "Line Start:";
            // 
            // textBoxDeWidth
            // 
            this.textBoxDeWidth.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBoxDeWidth.Location = new System.Drawing.Point(239, 255);
            this.textBoxDeWidth.Name = "textBoxDeWidth";
            this.textBoxDeWidth.Size = new System.Drawing.Size(108, 26);
            this.textBoxDeWidth.TabIndex = 7;
            this.textBoxDeWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBoxDeWidth.Leave += new System.EventHandler(this.textBoxDeWidth_Leave);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label4.Location = new System.Drawing.Point(63, 258);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(81, 20);
            this.label4.TabIndex = 6;
            this.label4.Text = "DE Width:";
            // 
            // textBoxDeStart
            // 
            this.textBoxDeStart.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBoxDeStart.Location = new System.Drawing.Point(239, 223);
            this.textBoxDeStart.Name = "textBoxDeStart";
            this.textBoxDeStart.Size = new System.Drawing.Size(108, 26);
            this.textBoxDeStart.TabIndex = 5;
            this.textBoxDeStart.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBoxDeStart.Leave += new System.EventHandler(this.textBoxDeStart_Leave);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label3.Location = new System.Drawing.Point(69, 226);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(75, 20);
            this.label3.TabIndex = 4;
            this.label3.Text = "DE Start:";
            // 
            // textBoxPixelClock
            // 
            this.textBoxPixelClock.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBoxPixelClock.Location = new System.Drawing.Point(239, 191);
            this.textBoxPixelClock.Name = "textBoxPixelClock";
            this.textBoxPixelClock.Size = new System.Drawing.Size(108, 26);
            this.textBoxPixelClock.TabIndex = 3;
            this.textBoxPixelClock.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBoxPixelClock.Leave += new System.EventHandler(this.textBoxPixelClock_Leave);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(56, 194);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(88, 20);
            this.label2.TabIndex = 2;
            this.label2.Text = "Pixel Clock:";
            // 
            // comboBoxEntradaVideo
            // 
            this.comboBoxEntradaVideo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxEntradaVideo.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.comboBoxEntradaVideo.FormattingEnabled = true;
            this.comboBoxEntradaVideo.Items.AddRange(new object[] {
            "BNC",
            "VGA"});
            this.comboBoxEntradaVideo.Location = new System.Drawing.Point(150, 59);
            this.comboBoxEntradaVideo.Name = "comboBoxEntradaVideo";
            this.comboBoxEntradaVideo.Size = new System.Drawing.Size(197, 28);
            this.comboBoxEntradaVideo.TabIndex = 1;
            this.comboBoxEntradaVideo.SelectedIndexChanged += new System.EventHandler(this.comboBoxEntradaVideo_SelectedIndexChanged);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(11, 62);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(133, 20);
            this.label1.TabIndex = 0;
            this.label1.Text = "Entrada de video:";
            // 
            // checkBoxHabilitarSeniales
            // 
            this.checkBoxHabilitarSeniales.AutoCheck = false;
            this.checkBoxHabilitarSeniales.AutoSize = true;
            this.checkBoxHabilitarSeniales.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.checkBoxHabilitarSeniales.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.checkBoxHabilitarSeniales.Location = new System.Drawing.Point(1123, 608);
            this.checkBoxHabilitarSeniales.Name = "checkBoxHabilitarSeniales";
            this.checkBoxHabilitarSeniales.Size = new System.Drawing.Size(222, 24);
            this.checkBoxHabilitarSeniales.TabIndex = 21;
            this.checkBoxHabilitarSeniales.Text = "&Habilitar Señales de control";
            this.checkBoxHabilitarSeniales.UseVisualStyleBackColor = true;
            this.checkBoxHabilitarSeniales.Click += new System.EventHandler(this.checkBoxHabilitarSeniales_Click);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.label15);
            this.groupBox2.Controls.Add(this.label14);
            this.groupBox2.Controls.Add(this.textBoxTiempoVertical);
            this.groupBox2.Controls.Add(this.textBoxTiempoHorizontal);
            this.groupBox2.Controls.Add(this.label13);
            this.groupBox2.Controls.Add(this.label12);
            this.groupBox2.Controls.Add(this.checkBoxEntrelazada);
            this.groupBox2.Controls.Add(this.checkBoxPresenciaSenial);
            this.groupBox2.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupBox2.Location = new System.Drawing.Point(978, 441);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(367, 161);
            this.groupBox2.TabIndex = 22;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Señal de video detectada";
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label15.Location = new System.Drawing.Point(314, 118);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(33, 20);
            this.label15.TabIndex = 29;
            this.label15.Text = "mS";
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label14.Location = new System.Drawing.Point(314, 73);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(29, 20);
            this.label14.TabIndex = 28;
            this.label14.Text = "uS";
            // 
            // textBoxTiempoVertical
            // 
            this.textBoxTiempoVertical.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBoxTiempoVertical.Location = new System.Drawing.Point(197, 115);
            this.textBoxTiempoVertical.Name = "textBoxTiempoVertical";
            this.textBoxTiempoVertical.ReadOnly = true;
            this.textBoxTiempoVertical.Size = new System.Drawing.Size(108, 26);
            this.textBoxTiempoVertical.TabIndex = 27;
            this.textBoxTiempoVertical.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // textBoxTiempoHorizontal
            // 
            this.textBoxTiempoHorizontal.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBoxTiempoHorizontal.Location = new System.Drawing.Point(197, 70);
            this.textBoxTiempoHorizontal.Name = "textBoxTiempoHorizontal";
            this.textBoxTiempoHorizontal.ReadOnly = true;
            this.textBoxTiempoHorizontal.Size = new System.Drawing.Size(108, 26);
            this.textBoxTiempoHorizontal.TabIndex = 26;
            this.textBoxTiempoHorizontal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label13.Location = new System.Drawing.Point(22, 118);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(122, 20);
            this.label13.TabIndex = 25;
            this.label13.Text = "Tiempo Vertical:";
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label12.Location = new System.Drawing.Point(3, 73);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(141, 20);
            this.label12.TabIndex = 24;
            this.label12.Text = "Tiempo Horizontal:";
            // 
            // checkBoxEntrelazada
            // 
            this.checkBoxEntrelazada.AutoCheck = false;
            this.checkBoxEntrelazada.AutoSize = true;
            this.checkBoxEntrelazada.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.checkBoxEntrelazada.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.checkBoxEntrelazada.Location = new System.Drawing.Point(233, 35);
            this.checkBoxEntrelazada.Name = "checkBoxEntrelazada";
            this.checkBoxEntrelazada.Size = new System.Drawing.Size(114, 24);
            this.checkBoxEntrelazada.TabIndex = 23;
            this.checkBoxEntrelazada.Text = "Entrelazada";
            this.checkBoxEntrelazada.UseVisualStyleBackColor = true;
            // 
            // checkBoxPresenciaSenial
            // 
            this.checkBoxPresenciaSenial.AutoCheck = false;
            this.checkBoxPresenciaSenial.AutoSize = true;
            this.checkBoxPresenciaSenial.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.checkBoxPresenciaSenial.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.checkBoxPresenciaSenial.Location = new System.Drawing.Point(15, 35);
            this.checkBoxPresenciaSenial.Name = "checkBoxPresenciaSenial";
            this.checkBoxPresenciaSenial.Size = new System.Drawing.Size(162, 24);
            this.checkBoxPresenciaSenial.TabIndex = 22;
            this.checkBoxPresenciaSenial.Text = "Presencia de señal";
            this.checkBoxPresenciaSenial.UseVisualStyleBackColor = true;
            // 
            // buttonGuardarImagen
            // 
            this.buttonGuardarImagen.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.buttonGuardarImagen.Location = new System.Drawing.Point(1217, 902);
            this.buttonGuardarImagen.Name = "buttonGuardarImagen";
            this.buttonGuardarImagen.Size = new System.Drawing.Size(128, 32);
            this.buttonGuardarImagen.TabIndex = 23;
            this.buttonGuardarImagen.Text = "&Guardar Imagen";
            this.buttonGuardarImagen.UseVisualStyleBackColor = true;
            this.buttonGuardarImagen.Click += new System.EventHandler(this.buttonGuardarImagen_Click);
            // 
            // buttonGrabarVideo
            // 
            this.buttonGrabarVideo.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.buttonGrabarVideo.Location = new System.Drawing.Point(1217, 864);
            this.buttonGrabarVideo.Name = "buttonGrabarVideo";
            this.buttonGrabarVideo.Size = new System.Drawing.Size(128, 32);
            this.buttonGrabarVideo.TabIndex = 24;
            this.buttonGrabarVideo.Text = "Grabar &Video";
            this.buttonGrabarVideo.UseVisualStyleBackColor = true;
            this.buttonGrabarVideo.Click += new System.EventHandler(this.buttonGrabarVideo_Click);
            // 
            // VentanaDivUSBReload
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1363, 986);
            this.Controls.Add(this.buttonGrabarVideo);
            this.Controls.Add(this.buttonGuardarImagen);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.checkBoxHabilitarSeniales);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.buttonSalir);
            this.Controls.Add(this.panelImagen);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "VentanaDivUSBReload";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "DivUSBReload Demo";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.VentanaDivUSBReload_FormClosed);
            this.Shown += new System.EventHandler(this.VentanaDivUSBReload_Shown);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Panel panelImagen;
        private System.Windows.Forms.Button buttonSalir;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.ComboBox comboBoxEntradaVideo;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox textBoxAfeBw;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.TextBox textBoxLineWidth;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.TextBox textBoxLineStart;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.TextBox textBoxDeWidth;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox textBoxDeStart;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox textBoxPixelClock;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox comboBoxPerfil;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.TextBox textBoxOffset;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.TextBox textBoxGain;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.ComboBox comboBoxModo;
        private System.Windows.Forms.CheckBox checkBoxInvertirCampo;
        private System.Windows.Forms.CheckBox checkBoxHabilitarSeniales;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.CheckBox checkBoxEntrelazada;
        private System.Windows.Forms.CheckBox checkBoxPresenciaSenial;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.TextBox textBoxTiempoVertical;
        private System.Windows.Forms.TextBox textBoxTiempoHorizontal;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Button buttonGuardarImagen;
        private System.Windows.Forms.Button buttonGrabarVideo;
    }
}
