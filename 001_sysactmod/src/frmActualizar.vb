' Updates an installed application from a source folder, driven by a command line split on "*".
' When the form is shown, it reads the executable path, the source folder and the database path,
' and prepares the destination folder beside the executable. Each tick of tmrProcesos kills one
' running process named like that executable and rearms the timer. The first tick that finds none
' copies the source tree over the destination, starts the executable again and closes the form.
' The tick reads fields filled by the Shown handler, so it depends on Shown having run first.
Imports System.Environment.SpecialFolder
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Diagnostics

Public Class frmActualizar
    Private m_strOrigen As String
    ''' <summary>
    ''' Always ends with "\", so a bare file name can be appended to it directly.
    ''' </summary>
    Private m_strDestino As String
    Private m_strArchivoInvoca As String
    Private m_strParametros() As String
    Private m_strBaseDatosLocal As String

    Private Sub ActualizarVersion()
        On Error Resume Next
        lblMensajes.Text = "Copiando Archivos Nuevos..."
        CopiarArchivos(m_strOrigen, m_strDestino)
        lblMensajes.Text = "Finalizando Proceso... Gracias!!"

        Dim p As New Process
        'Run app
        p.StartInfo.FileName = m_strDestino & System.IO.Path.GetFileName(m_strParametros(1))
        ' The updater passes its own process id as the only argument; the Integer is turned into
        ' text implicitly, for example 4120 becomes "4120".
        p.StartInfo.Arguments = Process.GetCurrentProcess.Id
        p.Start()
        Me.Close()
        On Error GoTo 0
    End Sub

    'Retorna la arquitectura del proceso en ejecución
    Friend Function f_strArquitecturaOS() As String
        Dim strArquitectura As String = ""

        ' Reflects the bitness of the running process, not of the OS; any other size leaves the
        ' result "".
        Select Case IntPtr.Size 'Number of bytes for the IntPtr type

            Case 4
                'Running as a 32-bit process
                strArquitectura = "x86"

            Case 8
                'Running as a 64-bit process
                strArquitectura = "x64"

        End Select

        Return strArquitectura
    End Function

    Private Sub tmrProcesos_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrProcesos.Tick
        Dim bBuscando As Boolean = False
        Dim strNombreProc As String = ""

        ' Disarmed while the tick works, so a slow kill or copy cannot start a second tick.
        tmrProcesos.Enabled = False

        lblMensajes.Text = "Verificando y Cerrardo Aplicaciones Abiertas..."
        'Identifica proceso
        strNombreProc = System.IO.Path.GetFileNameWithoutExtension(m_strParametros(1))

        'Elimina proceso
        lstProcesos.Items.Clear()

        For Each Proceso As Process In Process.GetProcesses
            If Not Proceso Is Nothing Then
                ' ProcessName carries no extension, so "C:\App\Gestion.exe" gives "gestion",
                ' matched here regardless of case.
                If Proceso.ProcessName.ToLower = strNombreProc.ToLower() Then
                    lstProcesos.Items.Add(Proceso.ProcessName)
                    ' A copy that has just ended, or that this user may not close, is passed over.
                    Try
                        Proceso.Kill()
                    Catch ex As Exception
                        Continue For
                    End Try
                    bBuscando = True
                    ' Only one process is killed per tick; any further copies are found on the
                    ' next tick.
                    Exit For
                End If
            End If
        Next

        ' Reached with no match, or when every kill attempt failed, so the update runs in both
        ' cases.
        If bBuscando = False Then
            ActualizarVersion()
        Else
            ' A later tick searches again, giving the killed process time to exit before files are
            ' overwritten.
            tmrProcesos.Enabled = True
        End If

    End Sub

    Private Sub frmActualizar_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub frmActualizar_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' CommandLineArgs excludes the executable itself, so a start with no arguments closes the
        ' form.
        If My.Application.CommandLineArgs.Count = 0 Then
            Me.Close()
            Exit Sub
        End If

        If Environment.GetCommandLineArgs.Count = 0 Then
            Me.Close()
            Exit Sub
        End If

        lblMensajes.Text = "Cargando Parámetros..."
        ' The whole command line, executable path included, is split on "*", so piece 1 is the
        ' application's executable, piece 2 the source folder and piece 3 the local database;
        ' with fewer than four pieces the updater closes.
        m_strParametros = Environment.CommandLine.Split("*")
        ' Index 3 is read below, so at least four pieces are required.
        If m_strParametros.Length < 4 Then
            Me.Close()
            Exit Sub
        End If
        m_strDestino = System.IO.Path.GetDirectoryName(m_strParametros(1)) & "\"
        m_strArchivoInvoca = "\" & System.IO.Path.GetFileName(m_strParametros(1))
        m_strOrigen = m_strParametros(2)
        m_strBaseDatosLocal = m_strParametros(3)

        If Not System.IO.Directory.Exists(m_strDestino) Then
            System.IO.Directory.CreateDirectory(m_strDestino)
        End If

        If Not System.IO.Directory.Exists(m_strOrigen) Then
            Me.Close()
        End If

    End Sub

    Private Sub frmActualizar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The list only records killed process names and stays hidden.
        lstProcesos.Visible = False
     End Sub

    Private Sub frmActualizar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Width = 312
        Me.Height = 64
        ' Fixes the size and centres it in the working area, e.g. a width of 1920 gives Left = 960
        ' - 156 = 804.
        Me.Left = My.Computer.Screen.WorkingArea.Width / 2 - Me.Width / 2
        Me.Top = My.Computer.Screen.WorkingArea.Height / 2 - Me.Height / 2
    End Sub

    ''' <summary>
    ''' Recursively copies a folder tree, overwriting existing files by default.
    ''' </summary>
    Private Shared Sub CopiarArchivos(ByVal DirectorioOrigen As String, _
                            ByVal DirectorioDestino As String, _
                            Optional ByVal CopiarSubDirectorios As Boolean = True, _
                            Optional ByVal SobreEscribirArchivos As Boolean = True)
        Dim diOrigen As New IO.DirectoryInfo(DirectorioOrigen)

        Dim diSubDirectorios() As IO.DirectoryInfo = diOrigen.GetDirectories
        Dim arcArchivo As IO.FileInfo
        Dim strDestinoArchivo As String
        Dim subDir As IO.DirectoryInfo
        Dim strNuevoDir As String


        If Not diOrigen.Exists Then

            Exit Sub
        End If


        ' Created at each level, so the recursion rebuilds the source folder structure under the
        ' destination.
        If Not System.IO.Directory.Exists(DirectorioDestino) Then
            System.IO.Directory.CreateDirectory(DirectorioDestino)
        End If

        Dim arrArchivos() As IO.FileInfo = diOrigen.GetFiles

        For Each arcArchivo In arrArchivos
            strDestinoArchivo = System.IO.Path.Combine(DirectorioDestino, arcArchivo.Name)
            arcArchivo.CopyTo(strDestinoArchivo, SobreEscribirArchivos)
        Next


        ' Los archivos han sido copiados, ahora proceder a copiar los
        ' subdirectorios si el parámetro para copiar subdirectorios es verdadero.

        If CopiarSubDirectorios Then

            For Each subDir In diSubDirectorios
                strNuevoDir = System.IO.Path.Combine(DirectorioDestino, subDir.Name)
                ' Each subfolder maps to the same name under the destination, e.g.
                ' source\bin\x.dll goes to destination\bin\x.dll. The same flags are passed down.
                CopiarArchivos(subDir.FullName, strNuevoDir, CopiarSubDirectorios, _
                SobreEscribirArchivos)
            Next
        End If
    End Sub


End Class
