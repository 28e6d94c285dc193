Imports Priritia.Messaging

' 003 the header reader, 018 the failed-mail store and 009 the velteRen mail store.
Public Class MessagingTests
    Const Mail As String = "Received: from mx.remote.example by pop.remote.example" & vbCrLf &
        "From: Ann Sender <ann@sender.example>" & vbCrLf &
        "To: bob@remote.example, carol@remote.example" & vbCrLf &
        "Subject: Hello" & vbCrLf & " again" & vbCrLf &
        "X-Scanned-By: av.remote.example" & vbCrLf &
        "X-Custom: kept" & vbCrLf & vbCrLf & "Body line" & vbCrLf

    <Fact>
    Public Sub HeaderFieldsTheEngineReads()
        Dim hr As New HeaderReader With {.strClassPassword = "--GALROZA--"}
        Dim h As HeaderReader.Header
        hr.ClearHeader(h)
        hr.Disassemble(h, Mail)
        Assert.Equal("Ann Sender <ann@sender.example>", hr.RemoveEntryName(h.strFrom))
        Assert.Equal("Hello" & vbCrLf & vbTab & "again", hr.RemoveEntryName(h.strSubject))
        Assert.Equal({"X-Custom: kept"}, h.strUnknown)
        Dim users() As String
        Assert.True(hr.ReadHeaderTo(h, "remote.example", "local.example", users))
        Assert.Equal({"bob@local.example", "carol@local.example"}, users)
        Dim from As String = ""
        Assert.True(hr.ReadHeaderFrom(h, from))
        Assert.Equal("ann@sender.example", from)
        Assert.Equal(Mail.Replace(" again", vbTab & "again"), hr.Assemble(h) & hr.GrabMessageBody(Mail))
    End Sub

    <Fact>
    Public Sub MessageStoreWritesReadsAndDeletes()
        Dim store As New MessageStore With {.strClassPassword = "--GALROZA--"}
        Dim folder = IO.Path.Combine(Windows.Forms.Application.StartupPath, "Store") ' where the programs keep it
        If IO.Directory.Exists(folder) Then Array.ForEach(IO.Directory.GetFiles(folder), AddressOf IO.File.Delete)
        store.AMI.strFromAddress = "ann@sender.example"
        store.AMI.strToAddresses = {"bob@local.example", "carol@local.example"}
        store.AMI.strStatus = "Queued"
        store.AMI.intDeliveryAttempts = 2
        Dim id As String = "", mail As String = ""
        Assert.True(store.WriteMSG("Subject: x" & vbCrLf & vbCrLf & "body", id))
        Assert.Equal(1, store.MessageCount())
        Assert.True(store.ReadMSG(mail, id))
        Assert.Equal("Subject: x" & vbCrLf & vbCrLf & "body" & vbCrLf, mail)
        Assert.Equal("ann@sender.example", store.AMI.strFromAddress)
        Assert.Equal(2, store.AMI.intDeliveryAttempts)
        Assert.Equal({"bob@local.example", "carol@local.example", Nothing}, store.AMI.strToAddresses)
        Assert.StartsWith("STATUS:Queued, MAIL FROM:ann@sender.example, ATTEMPTS:2, ", store.AMI.strAmiInfo)
        Assert.True(store.DeleteMSG(id))
        Assert.Equal(0, IO.Directory.GetFiles(folder).Length)
        Assert.False(store.ReadMSG(mail, id))
    End Sub

    <Fact>
    Public Sub MessageStoreCleanupKeepsPairsAndStatusCountsDaysInQueue()
        Dim store As New MessageStore With {.strClassPassword = "--GALROZA--"}
        Dim folder = IO.Path.Combine(Windows.Forms.Application.StartupPath, "Store")
        If IO.Directory.Exists(folder) Then Array.ForEach(IO.Directory.GetFiles(folder), AddressOf IO.File.Delete)
        store.AMI.strToAddresses = {"bob@local.example"}
        Dim first As String = "", id As String = "", mail As String = ""
        Assert.True(store.WriteMSG("Subject: 0", first))
        For i = 1 To 11
            id = ""
            store.AMI.dblTimeStartQueue = Now.AddDays(-3).ToOADate
            Assert.True(store.WriteMSG("Subject: " & i, id))
        Next
        store.Cleanup()
        Assert.Equal(24, IO.Directory.GetFiles(folder).Length) ' each .eml with its .ami
        For Each entry In {first, id}
            Dim queued As New MessageStore With {.strClassPassword = "--GALROZA--"}
            Assert.True(queued.ReadMSG(mail, entry))
            Assert.True(queued.UpdateMsgStatus(entry))
            Assert.True(queued.ReadMSG(mail, entry))
            Assert.Equal(If(entry = first, 0, 3), queued.AMI.intDaysInQueue) ' no time in queue recorded: 0
        Next
    End Sub

    <Fact>
    Public Sub VelteRenStoresRoutableAndNot()
        Dim store As New velteRen.velteRen
        For Each routable In {False, True}
            Dim folder = IO.Path.Combine(Windows.Forms.Application.StartupPath, "Store", If(routable, "Route", "Nonroute"))
            If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
            store.strSettings(0) = "from " & routable
            Assert.True(store.WriteMSG("Subject: " & routable, routable))
            Dim name = IO.Path.GetFileNameWithoutExtension(IO.Directory.GetFiles(folder, "*.msg").Single)
            Assert.True(IO.File.Exists(IO.Path.Combine(folder, name & ".ami")))
            store.strSettings(0) = ""
            Dim mail As String = ""
            Assert.True(store.ReadMSG(name, mail, routable))
            Assert.Equal("Subject: " & routable & vbCrLf, mail)
            Assert.Equal("from " & routable, store.strSettings(0))
            Assert.True(store.DeleteMSG(name, mail, routable))
            Assert.Empty(IO.Directory.GetFiles(folder))
            Assert.False(store.ReadMSG(name, mail, routable)) ' a message no longer there
            IO.Directory.Delete(folder)
            Assert.False(store.ReadMSG(name, mail, routable)) ' reading never makes the folder
        Next
    End Sub
End Class
