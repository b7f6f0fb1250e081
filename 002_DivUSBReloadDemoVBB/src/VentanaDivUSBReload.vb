' A Windows Forms window drives a capture device through one shared DivUSBReload object. Once the
' form is shown it initializes the device and gives it the panel's window handle. It then applies
' the CCIR register set and starts two timers. The 20 ms timer repeatedly asks the library to draw
' a frame into the panel, and the 1000 ms timer reads signal status once and stops itself. Images
' and video are saved by moving a temp file from the startup folder to the path the user picks.
Imports LibreriaDivUSBReload

Public Class VentanaDivUSBReload
    Private div_usb As New DivUSBReload
    ''' <summary>
    ''' Only ever 0 or 1; it is passed unchanged as the recording argument of every display call, so
    ''' frames go to the video writer only while it is 1.
    ''' </summary>
    Private grabar_video As Integer = 0
    ''' <summary>
    ''' Stays -1 until a configuration method runs; both sizes are set together with the device
    ''' registers so the display call always gets the size of the last configured mode.
    ''' </summary>
    Private width_in As Integer = -1
    Private height_in As Integer = -1

    ''' <summary>
    ''' Each Set call stages one value, and SetISL applies them all; a negative result only shows a
    ''' warning, and width_in and height_in keep the new size anyway.
    ''' </summary>
    Private Sub ConfigurarModoCCIR()
        div_usb.SetInputVideo(0)
        div_usb.SetSyncSource(0)
        div_usb.SetGreenGainReg(14080)
        div_usb.SetGreenOffset(32768)
        div_usb.SetPixelClock(908)
        div_usb.SetDeStart(114)
        div_usb.SetDeWidth(639)
        div_usb.SetLineStart(19)
        div_usb.SetLineWidth(287)
        div_usb.SetAfeBW(14)
        width_in = 640
        height_in = 576
        If div_usb.SetISL() < 0 Then
            MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same sequence as the CCIR setup, with input 1 and a 1280x720 frame size.
    ''' </summary>
    Private Sub ConfigurarModoVGA1280x720()
        div_usb.SetInputVideo(1)
        div_usb.SetSyncSource(0)
        div_usb.SetGreenGainReg(14080)
        div_usb.SetGreenOffset(32768)
        div_usb.SetPixelClock(1650)
        div_usb.SetDeStart(218)
        div_usb.SetDeWidth(1279)
        div_usb.SetLineStart(23)
        div_usb.SetLineWidth(719)
        div_usb.SetAfeBW(15)
        width_in = 1280
        height_in = 720
        If div_usb.SetISL() < 0 Then
            MessageBox.Show("Error al configruar la capturadora.", "Error de configuracion.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' The handle and configuration are set before the timers start, so the first tick already has
    ''' a target panel and real dimensions; if initialization fails the form is disposed and no
    ''' timer is started.
    ''' </summary>
    Private Sub InicializarDivUSB()
        If div_usb.InicializarDivUSBReload() < 0 Then
            MessageBox.Show("Error al iniciar la capturadora.", "Error de inicialización.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Dispose()
        Else
            div_usb.SetHandleVentanaVBB(Panel1.Handle.ToInt32())
            ConfigurarModoCCIR()
            TimerTomaImagen.Interval = 20
            TimerTomaImagen.Start()
            TimerObtieneSenial.Interval = 1000
            TimerObtieneSenial.Start()
        End If
    End Sub

    Private Sub VentanaDivUSBReload_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        InicializarDivUSB()
    End Sub

    ''' <summary>
    ''' When signal handling is on, the register bits are tested separately: a value of 1 saves an
    ''' image (bit 1 clear) and then skips the frame (bit 0 set), while a value of 2 does neither
    ''' and draws the frame.
    ''' </summary>
    Private Sub TimerTomaImagen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTomaImagen.Tick
        If checkBoxHabilitarSeniales.Checked Then
            Dim registro As UInteger = CUInt(div_usb.LeerRegistroPCA9536())
            If (registro And 2UI) = 0UI Then
                ' Stopping the timer while the modal save dialog is open keeps new ticks from
                ' opening more dialogs.
                TimerTomaImagen.Stop()
                GuardarImagen()
                TimerTomaImagen.Start()
            End If
            If (registro And 1UI) = 1UI Then
                Return
            End If
        End If
        ' The mode index comes from the radio button, and the sizes come from the last
        ' configuration call.
        If RadioButtonCCIR.Checked Then
            div_usb.MostrarImagenDivUSBReload(0, grabar_video, width_in, height_in, Panel1.Width, Panel1.Height)
        Else
            div_usb.MostrarImagenDivUSBReload(1, grabar_video, width_in, height_in, Panel1.Width, Panel1.Height)
        End If
    End Sub

    Private Sub ButtonSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalir.Click
        Close()
    End Sub

    Private Sub VentanaDivUSBReload_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The frame timer is stopped before the device is closed, so no display call reaches a
        ' closed device.
        TimerTomaImagen.Stop()
        div_usb.CerrarDivUSBReload()
    End Sub

    ''' <summary>
    ''' The move expects the library call to have left Imagen_temp.bmp in the startup folder; if the
    ''' dialog is cancelled, that file stays where it is.
    ''' </summary>
    Private Sub GuardarImagen()
        Dim file_name As String
        Dim save_file_dialog As SaveFileDialog
        Dim path As String = Application.StartupPath
        div_usb.GuardarUltimaImagenDivUSBReloadVB()
        save_file_dialog = New SaveFileDialog()
        save_file_dialog.Filter = "Archivos BMP (*.bmp)|*.bmp"
        save_file_dialog.FilterIndex = 1
        If save_file_dialog.ShowDialog() = DialogResult.OK Then
            file_name = save_file_dialog.FileName
            Try
                ' Any existing target is deleted first, because MoveFile fails when the
                ' destination already exists.
                If My.Computer.FileSystem.FileExists(file_name) Then
                    My.Computer.FileSystem.DeleteFile(file_name)
                End If
                My.Computer.FileSystem.MoveFile(path & "\Imagen_temp.bmp", file_name)
            Catch ex As Exception
                MessageBox.Show("Se produjo un error al guardar la imagen.", "Error al guardar imagen.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            End Try
        End If
    End Sub

    Private Sub ButtonGuardarImagen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGuardarImagen.Click
        GuardarImagen()
    End Sub

    ''' <summary>
    ''' Acts as a toggle on grabar_video; starting counts a nonzero return from
    ''' InicializarVideoWriterVB(25) as success, unlike the negative-is-error checks elsewhere.
    ''' </summary>
    Private Sub ButtonGrabarVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGrabarVideo.Click
        Dim file_name As String
        Dim save_file_dialog As SaveFileDialog
        If grabar_video = 0 Then
            Try
                If div_usb.InicializarVideoWriterVB(25) <> 0 Then
                    grabar_video = 1
                    ButtonGrabarVideo.Text = "&Parar"
                Else
                    MessageBox.Show("Se produjo un error al grabar el video.", "Error al grabar.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End If
            Catch ex As Exception
                MessageBox.Show("Se produjo un error al grabar el video.", "Error al grabar.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            End Try
        Else
            ' The flag is cleared and the writer closed before Video_temp.avi is moved, so the
            ' file is complete when it is renamed.
            grabar_video = 0
            div_usb.CerrarGrabacion()
            ButtonGrabarVideo.Text = "Grabar &Video"
            Dim path As String = Application.StartupPath
            save_file_dialog = New SaveFileDialog()
            save_file_dialog.Filter = "Archivos AVI (*.avi)|*.avi"
            save_file_dialog.FilterIndex = 1
            If save_file_dialog.ShowDialog() = DialogResult.OK Then
                file_name = save_file_dialog.FileName
                Try
                    If My.Computer.FileSystem.FileExists(file_name) Then
                        My.Computer.FileSystem.DeleteFile(file_name)
                    End If
                    My.Computer.FileSystem.MoveFile(path & "\Video_temp.avi", file_name)
                Catch ex As Exception
                    MessageBox.Show("Se produjo un error al grabar el video.", "Error al grabar.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End Try
            End If
        End If
    End Sub

    Private Sub RadioButtonCCIR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonCCIR.Click
        ConfigurarModoCCIR()
        ' Restarting the one-shot timer reads the signal status one second after the new
        ' configuration.
        TimerObtieneSenial.Start()
    End Sub

    Private Sub RadioButtonVGA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonVGA.Click
        ConfigurarModoVGA1280x720()
        TimerObtieneSenial.Start()
    End Sub

    Private Sub TimerObtieneSenial_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerObtieneSenial.Tick
        ObtenerEstadoSenial()
        ' Stopping after the first read makes this timer fire once per Start.
        TimerObtieneSenial.Stop()
    End Sub

    Private Sub ObtenerEstadoSenial()
        Dim status As UInteger

        ' GetEstadoISL is called before the getters below read the timing values.
        div_usb.GetEstadoISL()
        ' For example, 0.02 × 1000 gives "20" and 0.000064 × 1000000 gives "64"; the "##.##"
        ' format prints a zero as an empty string.
        textBoxTiempoVertical.Text = (div_usb.GetTiempoVerticalISL() * 1000.0).ToString("##.##")
        textBoxTiempoHorizontal.Text = (div_usb.GetTiempoHorizontalISL() * 1000000.0).ToString("##.##")
        If (div_usb.GetEntrelazadoISL()) > 0UI Then
            checkBoxEntrelazada.Checked = True
        Else
            checkBoxEntrelazada.Checked = False
        End If

        status = div_usb.GetVideoActivityISL()
        ' CCIR looks at the low four bits and VGA at the next four; a status of &H20 reads as no
        ' signal in CCIR but signal present in VGA.
        If RadioButtonCCIR.Checked Then
            If (status And &HFUI) = 0UI Then
                checkBoxPresenciaSenial.Checked = False
            Else
                checkBoxPresenciaSenial.Checked = True
            End If
        Else
            If (status And &HF0UI) = 0UI Then
                checkBoxPresenciaSenial.Checked = False
            Else
                checkBoxPresenciaSenial.Checked = True
            End If
        End If
    End Sub
End Class
