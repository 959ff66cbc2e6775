Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Drives the program's forms in this process as a user would: keys, clicks, scans on standard
''' input, and the answers to its message boxes.
''' </summary>
Module Tela

    ''' <summary>
    ''' The tests check File.Exists on this path after creating the database, and Linhas opens it
    ''' directly.
    ''' </summary>
    Public Const Banco As String = "\Storage Card\inventario.sdf"
    ''' <summary>
    ''' The Reader's input thread starts once per process and stays blocked in this object's
    ''' ReadLine, so every test must feed this same instance.
    ''' </summary>
    Private ReadOnly Leituras As New Entrada()

    Private Class Entrada
        Inherits TextReader
        Public ReadOnly Linhas As New BlockingCollection(Of String)

        Public Overrides Function ReadLine() As String
            ' Take blocks until a line is added, so the reader thread waits instead of receiving
            ' Nothing, which would end its loop for good.
            Return Linhas.Take()
        End Function
    End Class

    ''' <summary>Leaves no form, reader, connection or database of an earlier test.</summary>
    Public Sub Prepara()
        Console.SetIn(Leituras)
        ' A Reader created after this point posts ReadNotify to this thread, where Processa's
        ' DoEvents runs it.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' The list is copied first because disposing a form removes it from OpenForms during the
        ' loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Scanning.StopRead()
        ' With the old Reader gone, the next StartRead makes one that captures the context set
        ' above.
        Scanning.TermReader()
        FechaConexao()
        deletadb()
        AtivaAcumulado = True
    End Sub

    ''' <summary>Creates the database from the main form and fills barras.</summary>
    Public Function AbreContagem(ByVal ParamArray codigos() As String) As Inventario
        Dim p As New principal()
        p.Show()
        p.btCriaBD.PerformClick()
        AbreConexao("inventario")
        For Each c As String In codigos
            ExecutaComandoSQL("INSERT INTO barras VALUES('" & c & "')")
        Next
        FechaConexao()
        ' Processa pumps messages for about 0.3 s so the new screen loads before it is returned.
        p.btInventario.PerformClick()
        Processa()
        Return CType(formularioAtual, Inventario)
    End Function

    Public Sub Digita(ByVal tela As Inventario, ByVal texto As String, ByVal tecla As Keys)
        tela.codigo.Text = texto
        ' The protected OnKeyDown is called through reflection so the field's KeyDown handlers run
        ' as for a real key. Escape also gets a KeyPress with character 27.
        Chama(tela.codigo, "OnKeyDown", New KeyEventArgs(tecla))
        If tecla = Keys.Escape Then Chama(tela.codigo, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Escape)))
    End Sub

    Private Sub Chama(ByVal controle As Control, ByVal metodo As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(controle, {e})
    End Sub

    Public Sub Leitura(ByVal codigo As String)
        Dim pendente As Symbol.Barcode.ReaderData = Scanning.MyReaderData
        ' The reader thread takes this line, fills the pending ReaderData and posts ReadNotify.
        ' The wait ends once StartRead has replaced MyReaderData, or after 10 s.
        Leituras.Linhas.Add(codigo)
        ' The form's handler ends by posting the next read.
        Processa(Function() Scanning.MyReaderData IsNot pendente)
    End Sub

    Public Sub Processa(Optional ByVal ate As Func(Of Boolean) = Nothing)
        ' With no condition it pumps for 0.3 s. With one, it stops when the condition holds after
        ' a DoEvents, or after 10 s.
        Dim fim As DateTime = DateTime.Now.AddSeconds(If(ate Is Nothing, 0.3, 10))
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop Until DateTime.Now > fim OrElse (ate IsNot Nothing AndAlso ate())
    End Sub

    ''' <summary>The rows of INVENTARIO as CODIGO|QTDE.</summary>
    Public Function Linhas() As List(Of String)
        ' Close disposes the command and reader tracked in Abertos, so the file is released and
        ' the next Prepara can delete it.
        Dim conn As New System.Data.SqlServerCe.SqlCeConnection("data source=" & Banco)
        Dim resultado As New List(Of String)
        conn.Open()
        Dim dr = New System.Data.SqlServerCe.SqlCeCommand("SELECT * FROM INVENTARIO", conn).ExecuteReader()
        While dr.Read()
            ' The values are joined as text, for example 7891000100103|-12.
            resultado.Add(dr.Item("CODIGO") & "|" & dr.Item("QTDE"))
        End While
        conn.Close()
        Return resultado
    End Function

    ''' <summary>Runs the action and answers the message box it shows; returns its text.</summary>
    Public Function Mensagem(ByVal acao As Action) As String
        Dim texto As String = Nothing
        ' The timer ticks on this thread while the message box's modal loop runs. It finds the box
        ' as the open form with a non-public msgbox_text field, reads the text and closes the box,
        ' which lets acao return.
        Dim relogio As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler relogio.Tick, Sub()
                                     For Each f As Form In Application.OpenForms
                                         Dim campo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                         If campo IsNot Nothing Then
                                             texto = campo.GetValue(f)
                                             relogio.Stop()
                                             f.Close()
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        relogio.Start()
        acao()
        ' If acao shows no box, this waits 10 s and returns Nothing.
        Processa(Function() texto IsNot Nothing)
        relogio.Dispose()
        Return texto
    End Function

End Module
