Imports Symbol.Barcode

''' <summary>
''' The barcode reader shared by the forms. Each scan fills MyReaderData and goes to the handler of
''' the form in front, MyEventHandler; the handler calls StartRead again for the next scan.
''' </summary>
Module Scanning

    Public MyEventHandler As EventHandler = Nothing
    Public MyReaderData As ReaderData = Nothing
    Private MyReader As Reader = Nothing

    ''' <summary>
    ''' Makes the reader when there is none and posts a read unless one is already pending, so it
    ''' may be called again on each Activated.
    ''' </summary>
    Public Sub StartRead()
        If MyReader Is Nothing Then
            MyReader = New Reader()
            AddHandler MyReader.ReadNotify, AddressOf MyReader_ReadNotify
        End If
        If MyReaderData Is Nothing OrElse Not MyReaderData.IsPending Then
            MyReaderData = New ReaderData()
            MyReader.Read(MyReaderData)
        End If
    End Sub

    Private Sub MyReader_ReadNotify(ByVal sender As Object, ByVal e As EventArgs)
        If MyEventHandler IsNot Nothing Then
            MyEventHandler(sender, e)
        End If
    End Sub

    ''' <summary>Cancels the pending read; no scan reaches a form until StartRead.</summary>
    Public Sub StopRead()
        MyEventHandler = Nothing
        If MyReader IsNot Nothing Then
            MyReader.CancelRead()
        End If
    End Sub

    Public Sub TermReader()
        If MyReader IsNot Nothing Then
            RemoveHandler MyReader.ReadNotify, AddressOf MyReader_ReadNotify
            MyReader.Dispose()
            MyReader = Nothing
        End If
    End Sub

End Module
