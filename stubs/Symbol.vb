' Stand-in for the handheld terminal's device library (Symbol), which only the terminal has.
' A plain stand-in with the members that the program calls: one standard audio device whose beep
' is a line on standard error, and a barcode reader that takes each line of standard input as one
' scan.
Imports System.Threading

Namespace Symbol

    Public Enum Results
        SUCCESS
    End Enum

End Namespace

Namespace Symbol.Exceptions

    Public Class InvalidDataTypeException
        Inherits System.Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace

Namespace Symbol.ResourceCoordination

    Public Class TerminalInfo
    End Class

End Namespace

Namespace Symbol.Audio

    Public Enum AudioType
        Standard
        Simulated
    End Enum

    Public Class Device
        ''' <summary>The terminal's one standard audio device.</summary>
        Public Shared AvailableDevices As Device() = {New Device(AudioType.Standard)}
        Public ReadOnly AudioType As AudioType

        Public Sub New(ByVal audioType As AudioType)
            Me.AudioType = audioType
        End Sub
    End Class

    Public MustInherit Class Controller
        Public Const Title As String = "Audio"

        Public Sub PlayAudio(ByVal tone As Integer, ByVal duration As Integer)
            System.Console.Error.WriteLine("beep " & tone & " Hz " & duration & " ms")
        End Sub

        Public Sub Dispose()
        End Sub
    End Class

    Public Class StandardAudio
        Inherits Controller

        Public Sub New(ByVal device As Device)
        End Sub
    End Class

    Public Class SimulatedAudio
        Inherits Controller

        Public Sub New(ByVal device As Device)
        End Sub
    End Class

End Namespace

Namespace Symbol.StandardForms

    Public Class SelectDevice
        ''' <summary>The first device; Nothing when there is none.</summary>
        Public Shared Function [Select](ByVal title As String, ByVal devices As Audio.Device()) As Audio.Device
            If devices.Length = 0 Then Return Nothing
            Return devices(0)
        End Function
    End Class

End Namespace

Namespace Symbol.Barcode

    Public Class ReaderData
        Public Result As Results
        Public Text As String
        Public IsPending As Boolean
    End Class

    ''' <summary>
    ''' One thread reads standard input for all readers. Each line waits for a pending read, fills
    ''' its ReaderData and raises ReadNotify on the thread that made the reader.
    ''' </summary>
    Public Class Reader
        Public Event ReadNotify As System.EventHandler

        Private Shared ReadOnly trava As New Object()
        Private Shared leitura As Thread
        Private Shared aguardando As Reader
        Private ReadOnly contexto As SynchronizationContext
        Private pendente As ReaderData

        Public Sub New()
            contexto = If(SynchronizationContext.Current, New SynchronizationContext())
            SyncLock trava
                If leitura Is Nothing Then
                    leitura = New Thread(AddressOf LeEntrada)
                    leitura.IsBackground = True
                    leitura.Start()
                End If
            End SyncLock
        End Sub

        ''' <summary>Posts a read that the next scan fills.</summary>
        Public Sub Read(ByVal data As ReaderData)
            SyncLock trava
                data.IsPending = True
                pendente = data
                aguardando = Me
                Monitor.PulseAll(trava)
            End SyncLock
        End Sub

        Public Sub CancelRead()
            SyncLock trava
                If pendente IsNot Nothing Then pendente.IsPending = False
                pendente = Nothing
                If aguardando Is Me Then aguardando = Nothing
            End SyncLock
        End Sub

        Public Sub Dispose()
            CancelRead()
        End Sub

        Private Shared Sub LeEntrada()
            Dim linha As String = System.Console.In.ReadLine()
            While linha IsNot Nothing
                SyncLock trava
                    While aguardando Is Nothing
                        Monitor.Wait(trava)
                    End While
                    Dim leitor As Reader = aguardando
                    Dim dados As ReaderData = leitor.pendente
                    aguardando = Nothing
                    leitor.pendente = Nothing
                    dados.Text = linha
                    dados.Result = Results.SUCCESS
                    dados.IsPending = False
                    leitor.contexto.Post(AddressOf leitor.Notifica, Nothing)
                End SyncLock
                linha = System.Console.In.ReadLine()
            End While
        End Sub

        Private Sub Notifica(ByVal estado As Object)
            RaiseEvent ReadNotify(Me, System.EventArgs.Empty)
        End Sub
    End Class

End Namespace
