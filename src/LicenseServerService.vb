' Holds license data in memory and answers lookups by application code. LicenseRow describes one
' licensed application, and LicenseFile parses a text (decrypting it first when read from disk)
' into rows keyed by a per-row counter. LicenseTable keeps one shared LicenseFile loaded by Init,
' and InitLicenseLeft then fills remaining counts into the rows Init created, so Init must run
' first. connectedLicenseDLLX parses one pipe-delimited client description into host, Id, PC id,
' active flag, user name and app codes, and connectedLicenseDLLs keys those clients by Id and
' counts distinct PCs.
Imports System.Collections.ObjectModel

#Region "MODELS"

Class LicenseRow
    Public AppName As String
    Public Number As Integer
    Public Version As String
    Public AttachToUserName As Boolean
    Public AppCode As String
    Public IsReplacement As Boolean
    Public LicenseLeft As Integer
    Public ReadOnly Property Key As Integer
    ''' <summary>
    ''' Shared counter shared by all rows: each constructed row takes its current value as Key and
    ''' then increments it, so the third row built in the process gets Key 2.
    ''' </summary>
    Private Shared mKey As Integer = 0
    Public ServerDownAllow As Double
    Public MinHoursEachUse As Double
    Public MaxHoursEachUse As Double
    Public DaysToClearSave As Double
    ''' <summary>
    ''' The copy gets a fresh Key, IsReplacement False and LicenseLeft 0. Number goes back through
    ''' its string form without an asterisk, so AttachToUserName survives only because it is also
    ''' passed explicitly.
    ''' </summary>
    Public Function Copy() As LicenseRow
        Return New LicenseRow(Me.AppName, CStr(Me.Number), Me.Version, Me.AppCode, False, Me.MinHoursEachUse, Me.MaxHoursEachUse, Me.ServerDownAllow, Me.DaysToClearSave, Me.AttachToUserName)
    End Function
    Private Sub New()
    End Sub
    Public Sub New(iAppName As String, iNumberOfLicense As String, iVersion As String, iCode As String, Optional iReplace As Boolean = False, Optional iMinHrs As Double = 0, Optional iMaxHrs As Double = 0, Optional iAllow As Double = 0, Optional iDaysToClearSave As Double = 0, Optional iAttachToUser As Boolean = False)
        AppName = iAppName.Trim
        iNumberOfLicense = iNumberOfLicense.Trim
        ' A trailing asterisk overrides iAttachToUser: " 5* " trims to "5*", sets AttachToUserName
        ' and leaves "5" to parse.
        If iNumberOfLicense.EndsWith("*") Then
            Me.AttachToUserName = True
            iNumberOfLicense = iNumberOfLicense.Substring(0, iNumberOfLicense.Length - 1)
        Else
            AttachToUserName = iAttachToUser
        End If
        ' A non-numeric count throws here, before a Key is taken, so failed rows do not consume
        ' counter values.
        Number = Integer.Parse(iNumberOfLicense)
        Version = iVersion.Trim
        AppCode = iCode.Trim
        IsReplacement = iReplace
        _Key = mKey
        mKey += 1
        Me.MinHoursEachUse = iMinHrs
        Me.MaxHoursEachUse = iMaxHrs
        Me.DaysToClearSave = iDaysToClearSave
        Me.ServerDownAllow = iAllow
    End Sub
End Class

''' <summary>
''' A license file is a textfile that stores license data in a secure way. It is used for comparison with the real license table to see if something is changed. 
''' Note: each server has it's license file that is not the same as the licence server has. The license server's license file should store all the licenses 
''' of all servers.
''' Each server's license file is encrypted using the server's scom number. So if someone opens the server's license file in the case machine (for 
''' exprort data, the licese file cannot be open/decrypt
''' </summary>
''' <remarks></remarks>
Class LicenseFile
    Inherits KeyedCollection(Of String, LicenseRow)
    Public Shared LicenseTable_IsModified As Boolean
    Private mID As String
    Public ReadOnly Property ID As String
        Get
            Return mID
        End Get
    End Property
    Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' NoEncrypt is True, so the text is only parsed. The Boolean result of Decrypt is ignored, so
    ''' a parse failure leaves whatever rows were added before it.
    ''' </summary>
    Sub New(data As String)
        MyBase.New()
        Decrypt(data, True)
    End Sub
    ''' <summary>
    ''' Linear scan with a case-sensitive match; when several rows share a code, only the first is
    ''' returned, and Nothing when none matches.
    ''' </summary>
    Public Function GetLicenseRow(appcode As String) As LicenseRow
        For Each row In Me
            If row.AppCode = appcode Then Return row
        Next
        Return Nothing
    End Function
    Public FileTextContent As String
    ''' <summary>
    ''' Reads the whole file and decrypts it. On success the raw, still encrypted text is kept in
    ''' FileTextContent; if parsing fails, InvalidOperationException is thrown. File read errors
    ''' propagate unchanged.
    ''' </summary>
    Shared Function Open(filePath As String, Optional serverID As String = "") As LicenseFile
        Dim result = New LicenseFile
        Dim content = IO.File.ReadAllText(filePath)
        If result.Decrypt(content) Then
            result.FileTextContent = content
            Return result
        Else
            Throw New InvalidOperationException("Invalid License File")
        End If
    End Function
    ''' <summary>
    ''' Key prefix for decryption; which of two values it returns depends only on whether
    ''' MyPasswords.mLicense_MY is set.
    ''' </summary>
    Friend Shared ReadOnly Property encryptkey As String
        Get
            If MyPasswords.mLicense_MY Is Nothing Then Return "ENCRYPTION_KEY_PLACEHOLDER"
            Return MyPasswords.const_Password
        End Get
    End Property
    ''' <summary>
    ''' The key is encryptkey followed by the server's com number, held in the local mID, which is
    ''' separate from the field Me.mID. The first line is the file ID; each later non-empty line
    ''' holds pipe-separated name, count, version, code, "R" replacement flag, min hours, max hours,
    ''' allowance and days to clear.
    ''' </summary>
    Private Function Decrypt(mText As String, Optional NoEncrypt As Boolean = False)
        Dim mID As String = ServerLicensorX.ServerComNumber
        If Not NoEncrypt Then
            mText = LicenseServerService.XProtocol.CynotiaCrypto.Decrypt(mText, encryptkey & mID)
        End If
        Dim counter As Integer
        Try
            ' Only Environment.NewLine splits lines, so text with other line endings stays as a
            ' single line.
            Dim data As String() = mText.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
            Me.mID = data(0).Trim ' get ID
            For Each line In data
                If counter = 0 Then ' skip the ID line
                    counter = 1
                    Continue For
                End If

                If line = "" Then Continue For

                Dim dtitem As LicenseRow = Nothing
                Dim items As String() = line.Split(New String() {"|"}, StringSplitOptions.None)
                ' Lines with fewer than five fields are skipped. Parsing falls back in stages: all
                ' nine fields, then field 7 reused as days to clear, then zeros. With exactly five
                ' fields, items(5) fails the first two attempts and the third builds a zeroed row.
                ' Whenever the first attempt fails, the Finally sets DaysToClearSave to 3. If the
                ' count cannot be parsed, every attempt fails, the error reaches the outer Catch,
                ' Decrypt returns False and later lines are not read.
                If items.Length >= 5 Then
                    Try
                        dtitem = New LicenseRow(items(0), items(1), items(2), items(3), items(4).Trim.ToUpper.Equals("R"), Double.Parse(items(5)), Double.Parse(items(6)), Double.Parse(items(7)), Double.Parse(items(8)), False)
                    Catch ex As Exception
                        Try
                            dtitem = New LicenseRow(items(0), items(1), items(2), items(3), items(4).Trim.ToUpper.Equals("R"), Double.Parse(items(5)), Double.Parse(items(6)), Double.Parse(items(7)), Double.Parse(items(7)), False)
                        Catch ex2 As Exception
                            dtitem = New LicenseRow(items(0), items(1), items(2), items(3), items(4).Trim.ToUpper.Equals("R"), 0, 0, 0, 0, False)
                        Finally
                            dtitem.DaysToClearSave = 3
                        End Try
                    End Try
                    ' Rows are keyed by their counter, so two rows with the same app code can both
                    ' be added.
                    If dtitem IsNot Nothing Then Me.Add(dtitem)
                End If
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The key is the counter value as text, not the app code, which is why lookups by code scan
    ''' the rows.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(item As LicenseRow) As String
        Return item.Key.ToString
    End Function
End Class

''' <summary>
''' Backoffice's License table. Instead of connected to the real database, does in memory and forcing it save to the file
''' </summary>
Class LicenseTable
    ''' <summary>
    ''' Set from the first section of Init's data and cleared by Save and Reset.
    ''' </summary>
    Public Shared modified As Boolean
    Public Shared SumLicenseFile As LicenseFile
    Private Sub New()

    End Sub
    Public Shared Sub Clear()
        modified = False
        SumLicenseFile = Nothing
    End Sub
    ''' <summary>
    ''' Data is a flag and plain license text joined by "@@@"; for example "T@@@..." sets modified
    ''' to True. Without a second section, sections(1) throws after Clear has already emptied the
    ''' table.
    ''' </summary>
    Public Shared Sub Init(LicenseTableData As String)
        Clear()
        Dim sections As String() = LicenseTableData.Split(New String() {"@@@"}, StringSplitOptions.None)
        modified = sections(0) = "T"
        SumLicenseFile = New LicenseFile(sections(1))
    End Sub
    ''' <summary>
    ''' Each CRLF-separated line is "appcode|count"; "A1|3" sets LicenseLeft of row A1 to 3. A line
    ''' with no pipe, an unparsable count or an unknown code is skipped.
    ''' </summary>
    Public Shared Sub InitLicenseLeft(data As String)
        Dim firstsplit As String() = data.Split(New String() {vbCrLf}, StringSplitOptions.None)
        For Each f In firstsplit
            If f = "" Then Continue For
            Dim secondsplit As String() = f.Split("|"c)
            Dim appcode As String = secondsplit(0).Trim
            Try
                Dim license As LicenseRow = QLicenseRow("", appcode)
                If license IsNot Nothing Then license.LicenseLeft = Integer.Parse(secondsplit(1).Trim)
            Catch ex As Exception

            End Try
        Next
    End Sub
    ''' <summary>
    ''' Sums Number over all rows; it needs Init to have set SumLicenseFile, otherwise the loop
    ''' throws.
    ''' </summary>
    Public Shared ReadOnly Property QTotalLicenses As Integer
        Get
            Dim Result As Integer = 0
            For Each itm In SumLicenseFile
                Result += itm.Number
            Next
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' appName is ignored; only the app code is compared, and Nothing is returned while no table is
    ''' loaded.
    ''' </summary>
    Public Shared Function QLicenseRow(appName As String, appCode As String) As LicenseRow
        If SumLicenseFile Is Nothing Then Return Nothing
        For Each itm In SumLicenseFile
            If itm.AppCode = appCode Then Return itm
        Next
        Return Nothing
    End Function
    Public Shared Function QLicenseCount(appName As String, appCode As String) As Integer
        Dim rw As LicenseRow = QLicenseRow(appName, appCode)
        If rw Is Nothing Then
            Return 0
        Else
            Return rw.Number
        End If
    End Function
    ''' <summary>
    ''' Notfound is written only when no row matches; on a match it keeps the caller's value.
    ''' </summary>
    Public Shared Function QCountFreeLicenses(appName As String, appCode As String, Optional ByRef Notfound As Boolean = True) As Integer
        Dim rw As LicenseRow = QLicenseRow(appName, appCode)
        If rw Is Nothing Then
            Notfound = True
            Return 0
        Else
            Return rw.LicenseLeft
        End If
    End Function
    ''' <summary>
    ''' modified is cleared only if the connector call returns without throwing; the same holds in
    ''' Reset.
    ''' </summary>
    Public Shared Sub Save()
        dashboardConnector.Current.LicenseTableSave()
        modified = False
    End Sub
    Public Shared Sub Reset()
        dashboardConnector.Current.LicenseTableReset()
        modified = False
    End Sub
End Class

Class connectedLicenseDLLX
    Public ReadOnly Id As String
    Private mIdPC As String
    Public ReadOnly Property PcId As String
        Get
            Return mIdPC
        End Get
    End Property
    ''' <summary>
    ''' The PC id becomes the host name only when a host name is known.
    ''' </summary>
    Public Sub SwitchIDPCToPCName()
        If HostName <> "" Then
            mIdPC = HostName
        End If
    End Sub
    ''' <summary>
    ''' Collection of app codes, each stored with itself as key.
    ''' </summary>
    Friend mLicenseRowInstants As New Collection
    Friend mHostName As String
    Public ReadOnly Property HostName As String
        Get
            Return mHostName
        End Get
    End Property

    ''' <summary>
    ''' Parses "host|UIDPC:appId|active|codes|user|flag". For "H1|P9:S2|1|A;B|bob|1": host H1, Id
    ''' P9:S2, PcId P9, Active True, user bob, codes A and B, and flag 1 switches PcId to H1. A
    ''' missing first or second pipe, or a missing colon in Id, makes Substring throw.
    ''' </summary>
    Sub New(text As String)
        mHostName = text.Substring(0, text.IndexOf("|"))
        text = text.Substring(text.IndexOf("|") + 1)
        Id = text.Substring(0, text.IndexOf("|"))

        mIdPC = Id.Substring(0, Id.IndexOf(":"))
        text = text.Substring(text.IndexOf("|") + 1) 'remove UIDPC:ServerApplicationID
        Active = text.Substring(0, 1) = "1"
        text = text.Substring(text.IndexOf("|") + 1) 'remove active
        Dim pipeIndex As Integer = text.IndexOf("|")
        If pipeIndex >= 0 Then
            mUserName = text.Substring(pipeIndex + 1)
            text = text.Substring(0, pipeIndex)
            pipeIndex = mUserName.IndexOf("|")
            If pipeIndex >= 0 Then
                Dim flag As String = mUserName.Substring(pipeIndex + 1)
                mUserName = mUserName.Substring(0, pipeIndex)
                If flag = "1" Then SwitchIDPCToPCName()
            End If
        Else
            mUserName = ""
        End If

        ' A repeated app code makes Collection.Add throw on its key; the error is swallowed, so
        ' each code is kept once.
        Dim appcodes As String() = text.Split(New Char() {";"c})
        For Each l In appcodes
            Try
                If l <> "" Then
                    Add(l)
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub
    Private Sub Add(appcode As String)
        Me.mLicenseRowInstants.Add(appcode, appcode)
    End Sub
    Public ReadOnly Property Connected As Boolean
        Get
            Return True
        End Get
    End Property
    Public Active As Boolean
    Public Sub RequestStop()
    End Sub
    Public Sub RemoveAllLicenses()
    End Sub
    Public Sub RemoveLicense(appname As String, appcode As String)
    End Sub
    Sub New()

    End Sub

    Public Overrides Function ToString() As String
        Return Id
    End Function
    Friend mUserName As String
End Class

Class connectedLicenseDLLs
    Inherits KeyedCollection(Of String, connectedLicenseDLLX)
    Sub New()
        MyBase.New()
    End Sub
    Public Event Terminated()
    ''' <summary>
    ''' Counts distinct PcId values, so clients on one PC count once; an empty collection gives 0.
    ''' </summary>
    Public Function CountPCs() As Integer
        Dim pcs As New List(Of String)
        For Each itm In Me
            If Not pcs.Contains(itm.PcId) Then pcs.Add(itm.PcId)
        Next
        Return pcs.Count
    End Function

    ''' <summary>
    ''' Keyed by Id, so adding a second client with the same Id throws ArgumentException.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(item As connectedLicenseDLLX) As String
        Return item.Id
    End Function

End Class

#End Region
