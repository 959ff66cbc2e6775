' Records inventory counts on a handheld. Each barcode, whether scanned or typed, is looked up in
' the barras table of the storage-card database. If the code is found, it is inserted into
' INVENTARIO with the pending quantity, and that quantity then falls back to "001"; if it is not
' found, the device beeps. Load picks an audio device, gives Inventario_ReadNotify to Scanning and
' starts a read, Activated hands the same delegate back, and ReadNotify starts the next read after
' each successful one. Short numbers typed in codigo set the quantity instead of naming a barcode,
' and F2 toggles a running total for the last code. Escape releases audio and the reader and
' returns to the principal form.
Imports Symbol.Barcode
Imports System.Data.SqlServerCe

Public Class Inventario

    ''' <summary>
    ''' Names the same file that AbreConexao("inventario") opens in Module1, so the lookups here and
    ''' the inserts there use one database.
    ''' </summary>
    Dim strConexao As String = "data source=\Storage Card\inventario.sdf"
    ' declare the local module level variables
    Private ReaderEventHandler As EventHandler = Nothing
    ''' <summary>
    ''' Set in Load from the device the user picks, used for the not-found beep, and disposed on
    ''' Escape.
    ''' </summary>
    Private MyAudioController As Symbol.Audio.Controller = Nothing
    Private MyTerminalInfo As Symbol.ResourceCoordination.TerminalInfo = Nothing

    ''' <summary>
    ''' F2 flips the module-level AtivaAcumulado, so the choice carries over to later instances of
    ''' this form. Other keys are not handled here.
    ''' </summary>
    Private Sub codigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles codigo.KeyDown
        ' F2, F3 and Enter are handled here; other keys fall through to the text box.
        Select Case e.KeyValue
            'acumulado
            Case Keys.F2
                If acumulado.Visible = True Then
                    AtivaAcumulado = False
                    acumulado.Visible = False
                    LbAcum.Visible = False
                Else
                    AtivaAcumulado = True
                    acumulado.Visible = True
                    LbAcum.Visible = True
                    ' Clears the old total; the next total appears only after the next code that
                    ' is found.
                    acumulado.Text = ""
                End If
                'multipicador
            Case Keys.F3
                ' F3 turns a short number into a negative quantity, so the next code subtracts.
                ' For example, "12" becomes "-012", and an empty box gives "-001".
                If codigo.Text <> "" Then
                    ' Numbers below 1000 count as quantities, while "1234" or any non-numeric text
                    ' goes on to the barcode lookup.
                    If IsNumeric(codigo.Text) AndAlso CDbl(codigo.Text) < 1000 Then
                        qtde.Text = "-" + codigo.Text.PadLeft(3, "0")
                        codigo.Text = ""
                    End If

                Else
                    qtde.Text = "-001"
                    codigo.Text = ""
                End If

            Case Keys.Enter
                If codigo.Text <> "" Then
                    ' Enter with a number below 1000 sets the quantity for the next code only,
                    ' e.g. "5" becomes "005". An entry of "0" gives "000", which the insert check
                    ' below skips.
                    If IsNumeric(codigo.Text) AndAlso CDbl(codigo.Text) < 1000 Then
                        qtde.Text = codigo.Text.PadLeft(3, "0")
                        codigo.Text = ""
                    Else
                        ' Typed barcodes follow the same path as scans in Inventario_ReadNotify:
                        ' whether the code exists in barras decides between recording it and
                        ' beeping.
                        Dim conn As New SqlCeConnection(strConexao)
                        Dim sql As String = "SELECT * FROM barras where codigo=@codigo"
                        Dim cmd As SqlCeCommand = New SqlCeCommand(sql, conn)
                        cmd.Parameters.Add(New SqlCeParameter("@codigo", codigo.Text))
                        conn.Open()
                        Dim dr As SqlCeDataReader = cmd.ExecuteReader()
                        If dr.Read() Then
                            ' With "000" nothing is inserted, but ultimo and the total are still
                            ' updated.
                            If Not qtde.Text = "000" Then
                                Try
                                    AbreConexao("inventario")
                                    ' Quotes are doubled so that a quote inside the code or
                                    ' quantity stays within its string literal. The insert goes
                                    ' through the shared Module1 connection, which is opened and
                                    ' closed around this one statement.
                                    ExecutaComandoSQL("INSERT INTO INVENTARIO(CODIGO, QTDE) VALUES('" & codigo.Text.Replace("'", "''") & "','" & qtde.Text.Replace("'", "''") & "')")
                                    FechaConexao()
                                Catch
                                    MsgBox("Erro na Inserçao de Dados")
                                End Try
                            End If
                            ' Sums every row recorded for this code, negative quantities included,
                            ' so the net count is shown. A code with no rows sums to NULL and
                            ' displays "00000".
                            If AtivaAcumulado = True Then
                                Dim conna As New SqlCeConnection(strConexao)
                                Dim cmda As SqlCeCommand
                                Dim sqlquery As String = "SELECT SUM(qtde) as qtde FROM inventario where codigo=@codigo"
                                cmda = New SqlCeCommand(sqlquery, conna)
                                cmda.Parameters.Add(New SqlCeParameter("@codigo", codigo.Text))
                                conna.Open()
                                Dim dra As SqlCeDataReader = cmda.ExecuteReader()
                                dra.Read()
                                If dra.Item("qtde") Is DBNull.Value Then
                                    acumulado.Text = "00000"
                                    conna.Close()
                                Else
                                    acumulado.Text = dra.Item("qtde")
                                    conna.Close()
                                End If
                            End If
                            ultimo.Text = codigo.Text

                        Else
                            'Tom do beep
                            Dim audioTone As Integer = 1000
                            'Duração do tom
                            Dim audioDuration As Integer = 500
                            'Código do aúdio
                            Try
                                ' Any error from the audio device is swallowed, so a failed beep
                                ' does not stop the counting.
                                MyAudioController.PlayAudio(audioTone, audioDuration)
                            Catch
                            End Try
                            qtde.Text = "001"
                            codigo.Text = ""
                        End If

                        ' This reset runs for both found and unknown codes, so a quantity set by
                        ' Enter or F3 covers exactly one code.
                        conn.Close()
                        qtde.Text = "001"
                        codigo.Text = ""
                    End If
                End If

        End Select

    End Sub

    Private Sub Codigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles codigo.KeyPress
        Select Case e.KeyChar
            ' Escape releases the audio controller, then stops and ends the reader before this
            ' form hides. A new principal form is then created, kept in formularioAtual and shown.
            Case ChrW(Keys.Escape)
                e.Handled = True
                ' releases the MyAudioController class 
                MyAudioController.Dispose()
                Scanning.StopRead()
                Scanning.TermReader()
                Me.Hide()
                formularioAtual = New principal()
                formularioAtual.Show()

        End Select
    End Sub


    ''' <summary>
    ''' Attached with AddHandler in Load. It hands this form's delegate back to Scanning so that
    ''' reads reach this form again once it is active.
    ''' </summary>
    Private Sub Inventario_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        ' sends the EventHandler to the Scanning class
        Scanning.MyEventHandler = ReaderEventHandler
        Scanning.StartRead()
    End Sub

    ''' <summary>
    ''' Only a successful read is processed, and StartRead is called again only on that path.
    ''' </summary>
    Private Sub Inventario_ReadNotify(ByVal sender As Object, ByVal e As EventArgs)

        Dim MyReaderData As ReaderData = Scanning.MyReaderData
        If MyReaderData.Result = Symbol.Results.SUCCESS Then
            ' Puts the scanned text into codigo, so the lookup, the insert and ultimo use it just
            ' as they would a typed code.
            codigo.Text = MyReaderData.Text

            'conexao
            Dim conn As New SqlCeConnection(strConexao)
            Dim sql As String = "SELECT * FROM barras where codigo=@codigo"
            Dim cmd As SqlCeCommand = New SqlCeCommand(sql, conn)
            cmd.Parameters.Add(New SqlCeParameter("@codigo", codigo.Text))
            conn.Open()
            Dim dr As SqlCeDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                If Not qtde.Text = "000" Then
                    Try
                        AbreConexao("inventario")
                        ExecutaComandoSQL("INSERT INTO INVENTARIO(CODIGO, QTDE) VALUES('" & codigo.Text.Replace("'", "''") & "','" & qtde.Text.Replace("'", "''") & "')")
                        FechaConexao()
                    Catch
                        MsgBox("Erro na Inserçao de Dados")
                    End Try
                End If
                If AtivaAcumulado = True Then
                    Dim conna As New SqlCeConnection(strConexao)
                    Dim cmda As SqlCeCommand
                    Dim sqlquery As String = "SELECT SUM(qtde) as qtde FROM inventario where codigo=@codigo"
                    cmda = New SqlCeCommand(sqlquery, conna)
                    cmda.Parameters.Add(New SqlCeParameter("@codigo", codigo.Text))
                    conna.Open()
                    Dim dra As SqlCeDataReader = cmda.ExecuteReader()
                    dra.Read()
                    If dra.Item("qtde") Is DBNull.Value Then
                        acumulado.Text = "00000"
                        conna.Close()
                    Else
                        acumulado.Text = dra.Item("qtde")
                        conna.Close()
                    End If
                End If
                ultimo.Text = codigo.Text
                ' Resets the quantity after a recorded code, so an entered quantity applies to a
                ' single scan.
                qtde.Text = "001"
                codigo.Text = ""
            Else
                'Tom do beep
                Dim audioTone As Integer = 1000
                'Duração do tom
                Dim audioDuration As Integer = 500
                'Código do aúdio
                Try
                    MyAudioController.PlayAudio(audioTone, audioDuration)
                Catch
                End Try
                qtde.Text = "001"
                codigo.Text = ""
            End If
            conn.Close()

            Scanning.StartRead()
        End If

    End Sub
    ''' <summary>
    ''' If no audio device is chosen, the form closes before the handler is registered, so no
    ''' scanning starts. An audio type other than Standard or Simulated throws.
    ''' </summary>
    Private Sub Inventario_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' opens the SelectDevice dialog to choose the proper AudioType
        Dim MyAudioDevice As Symbol.Audio.Device = _
          Symbol.StandardForms.SelectDevice.Select( _
             Symbol.Audio.Controller.Title, _
             Symbol.Audio.Device.AvailableDevices)

        ' checks if a device was selected, if not - it exits and closes the form
        If MyAudioDevice Is Nothing Then
            MessageBox.Show("No Device Selected", "SelectDevice")
            Me.Close()
            Return
        End If

        ' checks the popup to see if the device is a simulated or standard, then 
        ' initializes the MyAudioController class accordingly
        Select Case MyAudioDevice.AudioType

            Case Symbol.Audio.AudioType.Standard
                MyAudioController = New Symbol.Audio.StandardAudio(MyAudioDevice)

            Case Symbol.Audio.AudioType.Simulated
                MyAudioController = New Symbol.Audio.SimulatedAudio(MyAudioDevice)

            Case Else
                Throw New Symbol.Exceptions.InvalidDataTypeException _
                      ("Unknown Device Type")

        End Select

        ' initializes the termInfo
        MyTerminalInfo = New Symbol.ResourceCoordination.TerminalInfo

        ' initializes the EventHandler variable with the AddressOf the ReadNotify procedure
        ReaderEventHandler = New EventHandler(AddressOf Inventario_ReadNotify)
        ' Registers the read handler and starts the first read; Activated repeats the registration
        ' later.
        Scanning.MyEventHandler = ReaderEventHandler
        AddHandler Me.Activated, AddressOf Inventario_Activated
        Scanning.StartRead()

        ' Hides the total fields when F2 turned the shared flag off on an earlier visit.
        If Not AtivaAcumulado Then
            acumulado.Visible = False
            LbAcum.Visible = False
        End If

    End Sub

End Class
