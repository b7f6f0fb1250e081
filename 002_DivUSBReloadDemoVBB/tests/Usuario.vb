Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Plays the user in the tests: opens the window as the program does, pumps its messages on the
''' test's thread, and answers the dialogs it opens from a timer that ticks inside their modal
''' loops. The card's echo on standard output is kept in Eco.
''' </summary>
Public NotInheritable Class Usuario
    Implements IDisposable

    Public ReadOnly Eco As New StringWriter()
    Public ReadOnly Mensajes As New List(Of String)()          ' Message boxes answered with their first button.
    Public ReadOnly Archivos As New Queue(Of String)()         ' Names typed in the save dialogs; none left cancels.
    Public AlGuardar As Action                                 ' Runs while the save dialog is answered.
    Public ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "divusbvb_" & Guid.NewGuid().ToString("N"))
    Public Ventana As VentanaDivUSBReload

    Private ReadOnly consola As TextWriter = Console.Out
    Private ReadOnly timer As New Timer With {.Interval = 50}
    Private ReadOnly atendidos As New HashSet(Of Form)()

    Public Sub New()
        Directory.CreateDirectory(Carpeta)
        Environment.SetEnvironmentVariable("DIVUSBRELOAD_PCA9536", Path.Combine(Carpeta, "pca9536"))
        Console.SetOut(Eco)
        AddHandler timer.Tick, AddressOf Atender
        timer.Start()
    End Sub

    Public Function Abrir() As VentanaDivUSBReload
        Ventana = New VentanaDivUSBReload()
        Ventana.Show()
        Esperar(Function() Ventana.IsDisposed OrElse Eco.ToString().Contains("SetISL"))
        Return Ventana
    End Function

    Public Function Buscar(Of T As Control)(nombre As String) As T
        Return CType(Ventana.Controls.Find(nombre, True)(0), T)
    End Function

    Public Sub Clic(nombre As String)
        Dim control As Control = Buscar(Of Control)(nombre)
        If TypeOf control Is Button Then
            CType(control, Button).PerformClick()
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, New Object() {EventArgs.Empty})
        End If
    End Sub

    Public Function UltimoEco(que As String) As String
        Return Eco.ToString().Split(ControlChars.Lf).Last(Function(l) l.Contains(que)).Trim()
    End Function

    Public Sub Registro(valor As String)
        File.WriteAllText(Environment.GetEnvironmentVariable("DIVUSBRELOAD_PCA9536"), valor)
    End Sub

    Public Function Esperar(condicion As Func(Of Boolean), Optional milisegundos As Integer = 5000) As Boolean
        Dim fin As DateTime = DateTime.Now.AddMilliseconds(milisegundos)
        While Not condicion()
            If DateTime.Now > fin Then
                Return False
            End If
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        Return True
    End Function

    Public Sub Pausa(milisegundos As Integer)
        Esperar(Function() False, milisegundos)
    End Sub

    ' What the screen shows of the middle row of a control.
    Public Function Pantalla(control As Control) As String
        Using imagen As New Bitmap(control.Width, 1)
            Using g As Graphics = Graphics.FromImage(imagen)
                g.CopyFromScreen(control.PointToScreen(New Point(0, control.Height \ 2)), Point.Empty, imagen.Size)
            End Using
            Return String.Join(",", Enumerable.Range(0, imagen.Width \ 4).Select(Function(x) imagen.GetPixel(x * 4, 0).ToArgb()))
        End Using
    End Function

    Private Sub Atender(sender As Object, e As EventArgs)
        For Each dialogo As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not dialogo.Modal OrElse Not atendidos.Add(dialogo) Then
                Continue For
            End If
            Dim boton As Button
            Dim texto As FieldInfo = dialogo.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If texto IsNot Nothing Then
                Mensajes.Add(CStr(texto.GetValue(dialogo)))
                boton = dialogo.Controls.OfType(Of Button)().First()
            Else
                Dim nombre As String = If(Archivos.Count > 0, Archivos.Dequeue(), Nothing)
                dialogo.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = nombre
                boton = dialogo.Controls.OfType(Of Button)().First(Function(b) b.Text = If(nombre Is Nothing, "Cancel", "Save"))
                If AlGuardar IsNot Nothing Then
                    AlGuardar()
                End If
            End If
            ' Pressed from the message loop, not from this tick, so that a dialog the press opens
            ' is answered too.
            dialogo.BeginInvoke(New Action(AddressOf boton.PerformClick))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Ventana IsNot Nothing AndAlso Not Ventana.IsDisposed Then
            Ventana.Close()
        End If
        Pausa(100)
        timer.Dispose()
        Console.SetOut(consola)
        For Each variable As String In {"DIVUSBRELOAD_PCA9536", "DIVUSBRELOAD_ENTRADAS", "DIVUSBRELOAD_DESCONECTADA"}
            Environment.SetEnvironmentVariable(variable, Nothing)
        Next
        Directory.Delete(Carpeta, True)
    End Sub
End Class
