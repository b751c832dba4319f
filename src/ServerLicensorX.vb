''' <summary>
''' Keeps one application-wide picture of a license server and the license DLL clients connected to
''' it, built from text messages. Init rebuilds that picture from a CRLF-separated snapshot.
''' Received then applies each live "Key=payload" message, updating the shared client collection and
''' raising events for listeners. Most payloads are pipe-separated, and their first field is a
''' client ID; a message for an unknown ID adds a placeholder client first.
''' </summary>
Friend Class ServerLicensorX
    Public Shared PortNumber As String
    Public Shared ServerComNumber As String
    Public Shared Connected As Boolean
    Public Shared WithEvents clients As connectedLicenseDLLs = New connectedLicenseDLLs
    Public Shared Event GetDisconnected()
    Public Shared Event GetConnected()
    Public Shared Event NewlyRejected(client As connectedLicenseDLLX, appname As String, appcode As String, appver As String, reason As Double)
    Public Shared Event NewlyAdded(client As connectedLicenseDLLX, appname As String, appcode As String, appver As String)
    Public Shared Event LicenseDllDisconnected(client As connectedLicenseDLLX, NoReturn As Boolean)
    Public Shared Event ClientAdded()
    Public Shared Event ListenPortNumberChanged()
    Public Shared Sub Clear()
        clients = New connectedLicenseDLLs
    End Sub
    Public Shared Sub Received(data As String)
        Dim ID As String
        Dim strData As String = ""
        Dim c As connectedLicenseDLLX
        Try
            ' Keeps the text after the first "=", trimmed; with no "=" IndexOf gives -1, so the
            ' whole string is kept.
            strData = data.Substring(data.IndexOf("=") + 1).Trim
        Catch ex As Exception
        End Try
        If data = "Disconnected" Then
            Connected = False
            ' Clients are only marked inactive, not removed, so they can still be found by ID
            ' after a reconnect.
            For Each k As connectedLicenseDLLX In clients
                k.Active = False
            Next
            RaiseEvent GetDisconnected()
            Exit Sub
        ElseIf data = "Connected" Then
            Connected = True
            RaiseEvent GetConnected()
            Exit Sub
        End If
        If data Like "ClientAdded=*" Then
            ' The whole payload goes to the constructor, in the same record format that Init
            ' reads.
            c = New connectedLicenseDLLX(strData)
            clients.Add(c)
            RaiseEvent ClientAdded()
            Exit Sub
        End If

        Dim appname As String = ""
        Dim appcode As String = ""
        Dim appver As String = ""
        Dim reason As Double

        Try
            Dim dataarray As String() = strData.Split("|"c)
            ID = dataarray(0).Trim
            Try
                ' Any failed lookup counts as an unknown ID.
                c = clients(ID)
            Catch ex As Exception
                ' The placeholder uses the record format, e.g. ID 42 gives "<Missing>|42|1".
                c = New connectedLicenseDLLX("<Missing>|" & ID & "|1")
                clients.Add(c)
                RaiseEvent ClientAdded()
            End Try

            ' Parsing stops at the first missing field, and later values stay "" or 0;
            ' "NewlyAdded=7|App|A1" gives appname "App", appcode "A1", appver "".
            Try
                appname = dataarray(1).Trim
                appcode = dataarray(2).Trim
                appver = dataarray(3).Trim
                reason = Double.Parse(dataarray(4))
            Catch ex As Exception
            End Try

            ' Fields 5 to 7 are optional, and a missing one skips those after it; flag "1" in
            ' field 7 calls SwitchIDPCToPCName.
            Try
                c.mHostName = dataarray(5)
                Try
                    c.mUserName = dataarray(6)

                    If dataarray(7) = "1" Then
                        c.SwitchIDPCToPCName()
                    End If
                Catch ex As Exception

                End Try
            Catch ex As Exception

            End Try

            If data Like "LicenseDllDisconnected=*" Then
                Dim NoReturn As Boolean
                ' In disconnect messages, field 1 holds the NoReturn flag, and only "T" sets it.
                If dataarray(1).Trim = "T" Then
                    NoReturn = True
                Else
                    NoReturn = False
                End If
                DisconnectClient(c, NoReturn)
            ElseIf data Like "NewlyAdded=*" Then
                ' The app code is both the item and the key; if Add throws, the outer Catch
                ' swallows it and NewlyAdded is not raised.
                c.mLicenseRowInstants.Add(appcode, appcode)
                RaiseEvent NewlyAdded(c, appname, appcode, appver)
            ElseIf data Like "NewlyRejected=*" Then
                If c.mLicenseRowInstants.Contains(appcode) Then
                    c.mLicenseRowInstants.Remove(appcode)
                End If
                RaiseEvent NewlyRejected(c, appname, appcode, appver, reason)
            End If

        Catch ex As Exception
        End Try

    End Sub

    Public Shared Sub DisconnectClient(client As connectedLicenseDLLX, NoReturn As Boolean)
        ' With NoReturn set, the client stays in the collection, but listeners get the event in
        ' both cases.
        If Not NoReturn Then
            clients.Remove(client)
        End If
        RaiseEvent LicenseDllDisconnected(client, NoReturn)
    End Sub
    Public Shared Sub Init(ServerLicensorData As String)
        Clear()
        ' Lines with no known key are read as client records; blank lines are skipped, and records
        ' the constructor rejects are dropped silently.
        Dim parts As String() = ServerLicensorData.Split(New String() {vbCrLf}, StringSplitOptions.None)
        Dim c As connectedLicenseDLLX
        Dim strData As String = ""
        For Each part In parts
            Try
                strData = part.Substring(part.IndexOf("=") + 1).Trim
            Catch ex As Exception
            End Try
            If part Like "ComNumber=*" Then
                ServerComNumber = strData
            ElseIf part Like "Connected=*" Then
                ' Only an exact "T" counts as connected.
                Connected = (strData = "T")
            ElseIf part Like "PortNumber=*" Then
                PortNumber = strData
            ElseIf part = "" Then
                Continue For
            Else
                Try
                    c = New connectedLicenseDLLX(part)
                    clients.Add(c)
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    Public Shared ReadOnly Property ClientsCount As Integer
        Get
            Return clients.Count
        End Get
    End Property

    Public Shared ReadOnly Property PCsCount As Integer
        Get
            Return clients.CountPCs()
        End Get
    End Property

End Class
