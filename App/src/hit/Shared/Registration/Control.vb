Namespace hit.[Shared].Registration
Public Class Control
    Private m_strProductName As String = "CIT"
    Private m_blnLicMatchUsers As Boolean = True
    Private lic As hit.[Shared].Registration.License
    Private ws As New RegistrationWebService.Service1
    Private strLicKey As String = ""
    Private strLoggedUser As String = ""
    Private intUsers As Integer
    Private strInstallPath As String = ""
    Private intMajorVersionInDb As Integer = 0
    Private m_intLicenseCount As Integer = 0
    Private intUsedLicenseCount As Integer = 0
    Private blnDbMostRecent As Boolean = False

    Public ReadOnly Property ProductName As String
        Get
            Return m_strProductName
        End Get
    End Property

    ''' <summary>
    ''' This constructor leaves lic unset, so getRegistrationStatus and the check methods need the
    ''' parameterised constructor to be used first.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' The arguments are passed ByRef but only read. The product code replaces the default "CIT"
    ''' and scopes every local and remote lookup below.
    ''' </summary>
    Public Sub New(ByRef strProductCode As String, ByRef blnLicMatchUsers As Boolean, ByRef strKey As String, ByRef strUser As String, ByRef iUSers As Integer, ByRef sPath As String)
        '
        '   Sets the class Control varibles
        '
        strLicKey = strKey
        strLoggedUser = strUser
        intUsers = iUSers
        strInstallPath = sPath
        ' License is built from strInstallPath, so the path must be assigned before this line.
        lic = New License(strInstallPath)
        m_strProductName = strProductCode
        m_blnLicMatchUsers = blnLicMatchUsers
    End Sub
    ''' <summary>
    ''' Builds the control through the parameterised constructor from the running QuoteWerks: its
    ''' primary licence key, logged-in user, user count and installation path.
    ''' </summary>
    Public Shared Function FromQuoteWerks() As Control
        Dim qw As New QWlicense
        Return New Control("CIT", True, qw.getLicenseKey, qw.getLoggedUser, qw.getQWUserCount, qw.getInstallPath)
    End Function
    '
    Public Function getRegistrationStatus() As Integer
        '
        '   Get a copy of the license that runs the QW OLE server.
        '   If logged into QW and OLE server is registered, continue
        '
        Dim blnContinue As Boolean = lic.IsRunning

        '   There is no point in validating the license if the user is not logged into quotewerks.
        If String.IsNullOrEmpty(strLoggedUser) And blnContinue = True Then
            ' This branch runs only when lic.IsRunning is True. When it is False no exception is
            ' raised and the method falls through to return 11.
            blnContinue = False
            Throw New Exception("You must be logged into QuoteWerks to use " & My.Application.Info.ProductName & "." & ControlChars.NewLine & ControlChars.NewLine &
                                "Please log into QuoteWerks and try again.")
        End If

        If blnContinue Then

            'Check that a DB exists and create if necessary
            If lic.getDBExists = False Then
                ' The local database must exist before checkLicenseExists and the reads below
                ' query it.
                lic.copyRegInfoFile()
            End If
            '
            '   Check that we have a License file that matches the OLE Registration
            '
            If lic.checkLicenseExists(strLicKey, m_strProductName) = True Then
                ' These three values come only from the local database. The web service is asked
                ' only through writeLocalLicenseDb or updateLocalLicenseDb.
                Me.intMajorVersionInDb = lic.getMajorVersionInDB(strLicKey, m_strProductName)
                Me.m_intLicenseCount = lic.getLicenseCount(strLicKey, m_strProductName)
                Me.intUsedLicenseCount = lic.getUsedLicenseCount(m_strProductName)
            Else
                '   There is no registration for this product
                Me.writeLocalLicenseDb()
                ' writeLocalLicenseDb has just loaded fresh values from the web service, so later
                ' failures throw instead of refreshing again.
                Me.blnDbMostRecent = True
            End If
            '
            '   Now we have a license, is it for a registered, past expiry date or demo version.
            '
            '       When registered add the user to the local license file
            '       Register the user remotely to stop the same key from being registered more than the allowed number of times. 
            '
            If lic.isRegisteredVersion(strLicKey, m_strProductName) Then
                ' True compares the host's user count with the seat count. False checks that the
                ' logged-in user holds a registered seat, and claims a free one if needed.
                If Me.m_blnLicMatchUsers Then
                    '
                    '   There is a license and we need to match the number of users
                    '
                    blnContinue = Me.totalNumberOfLicenses()
                Else
                    '
                    '   No registration info or not matching users, do a complete check
                    '   
                    blnContinue = Me.completeLicenseCheck()
                End If
            Else
                '
                '   Registration wasnt found, try to update the local db before throwing the error
                '
                If Me.blnDbMostRecent = False Then
                    ' The refresh happens at most once per instance because blnDbMostRecent stays
                    ' True afterwards. A second miss goes to the demo check.
                    Me.updateLocalLicenseDb()
                    Me.blnDbMostRecent = True
                    '
                    '   Now try to register again with current db
                    '
                    If lic.isRegisteredVersion(strLicKey, m_strProductName) Then
                        If Me.m_blnLicMatchUsers Then
                            '
                            '   There is a license and we need to match the number of users
                            '
                            blnContinue = Me.totalNumberOfLicenses()
                        Else
                            '
                            '   No registration info or not matching users, do a complete check
                            '   
                            blnContinue = Me.completeLicenseCheck()
                        End If
                    Else
                        blnContinue = Me.demoVersion()
                    End If
                Else
                    blnContinue = Me.demoVersion()
                End If
            End If
        End If

        If blnContinue Then
            ' totalNumberOfLicenses, completeLicenseCheck and demoVersion return True or throw, so
            ' 11 is reached only when lic.IsRunning is False.
            getRegistrationStatus = 1
        Else
            getRegistrationStatus = 11

        End If

    End Function
    ''' <summary>
    ''' Passes when the licensed version covers this build and the host's user count is at most the
    ''' seat count. It refreshes from the web service at most once before throwing.
    ''' </summary>
    Public Function totalNumberOfLicenses() As Boolean
        Dim blnContinue As Boolean = False
        '
        '   Check that the version in the DB is recent enough
        '
        If Me.checkVersionNumber = True Then
            blnContinue = True
        Else
            '   Update the local license DB
            If Me.blnDbMostRecent = False Then
                Me.updateLocalLicenseDb()
                Me.blnDbMostRecent = True

                ' updateLocalLicenseDb has reloaded intMajorVersionInDb and m_intLicenseCount, so
                ' this recheck sees the remote values.
                If Me.checkVersionNumber Then
                    blnContinue = True

                Else
                    Throw New System.Exception("Could not find a valid license for " & My.Application.Info.ProductName & " v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & _
                                                ControlChars.NewLine & ControlChars.NewLine &
                                                "Please contact your software reseller to purchase licences for " & My.Application.Info.ProductName & " v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & ".")
                End If
            Else
                Throw New System.Exception("Could not find a valid license for " & My.Application.Info.ProductName & " v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & _
                                            ControlChars.NewLine & ControlChars.NewLine &
                                            "Please contact your software reseller to purchase licences for " & My.Application.Info.ProductName & " v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & ".")
            End If
        End If
        '
        '   Update the user field number.
        '
        If blnContinue Then
            blnContinue = False
            ' Equality passes: 5 host users with 5 seats continues, while 6 users with 5 seats
            ' throws after one refresh.
            If Me.intUsers <= Me.m_intLicenseCount Then
                blnContinue = True
            Else
                If Me.blnDbMostRecent = False Then
                    Me.updateLocalLicenseDb()
                    Me.blnDbMostRecent = True

                    If Me.intUsers <= Me.m_intLicenseCount Then
                        blnContinue = True
                    Else
                        Throw New System.Exception("There are insufficient licenses for " & My.Application.Info.ProductName & " in the License Database. " &
                                                    "the number of licenses for " & My.Application.Info.ProductName & " (" & Me.m_intLicenseCount.ToString & ") must match the number of licenses that are in QuoteWerks (" & Me.intUsers.ToString & ")." & ControlChars.NewLine & ControlChars.NewLine &
                                                "Please contact your software reseller to purchase more licences for " & My.Application.Info.ProductName & ".")
                    End If
                Else
                    Throw New System.Exception("There are insufficient licenses for " & My.Application.Info.ProductName & " in the License Database. " &
                                                    "the number of licenses for " & My.Application.Info.ProductName & " (" & Me.m_intLicenseCount.ToString & ") must match the number of licenses that are in QuoteWerks (" & Me.intUsers.ToString & ")." & ControlChars.NewLine & ControlChars.NewLine &
                                                    "Please contact your software reseller to purchase more licences for " & My.Application.Info.ProductName & ".")

                End If
            End If
        End If

        Return blnContinue
    End Function

    ''' <summary>
    ''' Unlike totalNumberOfLicenses this checks the logged-in user. An already registered user
    ''' passes without taking a seat, otherwise a free seat is claimed and recorded locally and
    ''' remotely.
    ''' </summary>
    Public Function completeLicenseCheck() As Boolean
        Dim blnContinue As Boolean
        Dim blnAuthenticated As Boolean = False

        '
        '   Check that the version in the DB is recent enough
        '
        If Me.checkVersionNumber = True Then
            blnAuthenticated = True
        Else
            '   Update the local license DB
            If Me.blnDbMostRecent = False Then
                Me.updateLocalLicenseDb()
                Me.blnDbMostRecent = True

                If Me.checkVersionNumber Then
                    blnAuthenticated = True
                Else
                    Throw New System.Exception("Could not find a valid license for " & My.Application.Info.ProductName & " v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & _
                                                ControlChars.NewLine & ControlChars.NewLine &
                                                "Please contact your software reseller to purchase licences for " & My.Application.Info.ProductName & " v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & ".")
                End If
            Else
                Throw New System.Exception("Could not find a valid license for " & My.Application.Info.ProductName & " v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & _
                                            ControlChars.NewLine & ControlChars.NewLine &
                                            "Please contact your software reseller to purchase licences for " & My.Application.Info.ProductName & " v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & ".")
            End If
        End If
        '
        '   Check that we are actually using a licensed copy of the software by checking the users table in the master DB.
        '
        If blnAuthenticated Then
            blnAuthenticated = False
            '
            '   Tests to see if there is a free license key before checking if a user is registered
            '   it will save having to do unneccessary remote searches in the DB and registering the user.
            '
            If lic.checkUserExists(Me.strLoggedUser, m_strProductName) = True Then
                'system has passed all the tests, run software. clean up and exit function
                'meaning that the quotewerks user is registered
                blnAuthenticated = True
            Else
                ' A seat is free while the used count is below the seat count. With 3 seats and 2
                ' used, the user is registered. With 3 used, the database is refreshed once and
                ' rechecked. With 0 seats nothing can be claimed and the "already in use"
                ' exception shows 0.
                If Me.m_intLicenseCount > 0 Then
                    '
                    '   Tests to see if a license is avaiable
                    '
                    If Me.intUsedLicenseCount < Me.m_intLicenseCount Then
                        '
                        '   The user has not yet, but there is a license available
                        '   It is a licensed version we should lock/register the user to stop others from using it.
                        '   lock/register the logged user
                        '   then let him run the software
                        '   this stops people using the same license more than once at the same time
                        '
                        blnAuthenticated = Me.writeUser()

                    Else
                        '
                        '   There are licenses available, but the user was not in the DB for that license. 
                        '
                        '   Check to see that this is the most recent version of the DB and that the actual number of licenses have been 
                        '   reached.
                        '   
                        If Me.blnDbMostRecent = False Then
                            ' The refresh takes m_intLicenseCount from the web service and rereads
                            ' intUsedLicenseCount locally, so seats added remotely can be claimed
                            ' on this second pass.
                            Me.updateLocalLicenseDb()
                            Me.blnDbMostRecent = True
                            If Me.m_intLicenseCount > 0 Then
                                '
                                '   There are licenses and no user count in the file so add a new user
                                '
                                If Me.intUsedLicenseCount < Me.m_intLicenseCount Then
                                    blnAuthenticated = Me.writeUser()
                                End If

                            End If
                        End If
                    End If
                End If
            End If
        End If

        '
        '   If we've come this far, it's a proper working copy, user has passed all verification tests
        '   let the entire software load now 
        '
        If blnAuthenticated = True Then
            blnContinue = True

        Else
            blnContinue = False
            ' Reached whenever no seat was granted, including when the refresh had already been
            ' spent earlier in the same call.
            Throw New System.Exception("All " & Me.m_intLicenseCount.ToString & " licenses for " & My.Application.Info.ProductName & " in the License Database are already in use. " & ControlChars.NewLine & ControlChars.NewLine & _
                            "Please contact your software reseller to purchase additional licenses or modify the registered users using the " & My.Application.Info.ProductName & " Registration Manager utility.")


        End If

        Return blnContinue

    End Function
    ''' <summary>
    ''' Returns True or throws. It never returns False.
    ''' </summary>
    Public Function demoVersion() As Boolean
        Dim blnAuthenticated As Boolean = False
        '
        '   If this is a demo verify it is NOT EXPIRED.
        '     If it is expired, delete it
        '
        blnAuthenticated = Me.isAuthenticated(strLicKey, m_strProductName)
        '
        '   Perform actions
        '
        If blnAuthenticated = False Then
            Throw New Exception("Your demo period has expired, please contact your software reseller to purchase a valid license.")
        End If
        Return blnAuthenticated
    End Function
    Public Sub writeLocalLicenseDb()
        ' Used when the key has no local row, while updateLocalLicenseDb does the same for an
        ' existing row. Each remote value is a separate web service call, and the used count
        ' always comes from the local database.
        Me.m_intLicenseCount = ws.getLicenseCount2(Me.strLicKey, m_strProductName)
        Me.intMajorVersionInDb = ws.getMajorVersion2(Me.strLicKey, m_strProductName)
        Me.intUsedLicenseCount = lic.getUsedLicenseCount(m_strProductName)
        lic.WriteLicenses(Me.strLicKey, Me.m_intLicenseCount, Me.getDemoVersionStatus(Me.strLicKey, m_strProductName), Me.ws.getExpiryDate2(Me.strLicKey, m_strProductName), Me.intMajorVersionInDb, Me.ws.getMinorVersion2(Me.strLicKey, m_strProductName), m_strProductName)
        Me.blnDbMostRecent = True
    End Sub

    Public Sub updateLocalLicenseDb()
        Me.intMajorVersionInDb = ws.getMajorVersion2(Me.strLicKey, m_strProductName)
        Me.m_intLicenseCount = ws.getLicenseCount2(Me.strLicKey, m_strProductName)
        Me.intUsedLicenseCount = lic.getUsedLicenseCount(m_strProductName)
        lic.UpdateLicenses(Me.strLicKey, Me.m_intLicenseCount, Me.getDemoVersionStatus(Me.strLicKey, m_strProductName), Me.ws.getExpiryDate2(Me.strLicKey, m_strProductName), Me.intMajorVersionInDb, Me.ws.getMinorVersion2(Me.strLicKey, m_strProductName), m_strProductName)
        Me.blnDbMostRecent = True
    End Sub

    Public Function checkVersionNumber() As Boolean
        Dim blnTestResults = False

        ' And binds tighter than Or, so this means a higher major, or an equal major with a minor
        ' at least the application's. Database 3.2 passes application 3.1, 4.0 passes 3.5, and 2.9
        ' fails 3.0. Neither operator short-circuits, so getMinorVersionInDB runs on every call.
        If Me.intMajorVersionInDb > My.Application.Info.Version.Major Or _
                Me.intMajorVersionInDb = My.Application.Info.Version.Major And lic.getMinorVersionInDB(strLicKey, m_strProductName) >= My.Application.Info.Version.Minor Then
            blnTestResults = True
        End If
        Return blnTestResults
    End Function
    Public Function writeUser() As Boolean
        writeUser = False
        '   User does not exist, Check to see if there are free licenses available
        '   if there ARE license keys available, lock/register the logged user
        '   then let him run the software
        lic.WriteLicensedUser(strLoggedUser, m_strProductName)
        ' The local record is written before the remote call. If addUser2 throws, the exception
        ' propagates and the local user row stays.
        ws.addUser2(strLicKey, strLoggedUser, m_strProductName)
        writeUser = True
    End Function
    '
    Function getLicenseInfo() As Integer
        ' 99 is always replaced: 2 when an existing row is updated, 1 when a new one is written.
        Dim res As Integer = 99
        ' These locals shadow the fields, so this method leaves the cached counts, version and
        ' blnDbMostRecent untouched.
        Dim lic As New License(strInstallPath)
        Dim ws As New RegistrationWebService.Service1
        '
        '   Check there is a database file or not
        '
        If lic.getDBExists = False Then
            lic.copyRegInfoFile()
        End If
        '
        '   See if the key is already registered in the database and do appropriate action
        '
        If lic.checkLicenseExists(strLicKey, m_strProductName) = True Then
            lic.UpdateLicenses(strLicKey, ws.getLicenseCount2(strLicKey, m_strProductName), Me.getDemoVersionStatus(strLicKey, m_strProductName), ws.getExpiryDate2(strLicKey, m_strProductName), ws.getMajorVersion2(strLicKey, m_strProductName), ws.getMinorVersion2(strLicKey, m_strProductName), m_strProductName)
            res = 2
        Else
            lic.WriteLicenses(strLicKey, ws.getLicenseCount2(strLicKey, m_strProductName), Me.getDemoVersionStatus(strLicKey, m_strProductName), ws.getExpiryDate2(strLicKey, m_strProductName), ws.getMajorVersion2(strLicKey, m_strProductName), ws.getMinorVersion2(strLicKey, m_strProductName), m_strProductName)
            res = 1
        End If
        getLicenseInfo = res
    End Function
    '   Check's if the data from the users registration against the master database
    Function isAuthenticated(ByRef skey As String, ByRef sProdCode As String) As Boolean
        Dim sMasterData As String

        sMasterData = New String(ws.isAuthenticated(Me.strLicKey, m_strProductName))

        ' True only when the server reply equals the local encrypted identifier for the key
        ' exactly. String.Compare with two arguments is case-sensitive.
        If String.Compare(Me.lic.GetEncryptedIdentifier(Me.strLicKey), sMasterData) = 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    '   Check's if it is a demo of the software
    Function getDemoVersionStatus(ByRef skey As String, ByRef sProdCode As String) As Boolean
        Dim sMasterData As String

        sMasterData = New String(ws.getDemoVersionStatus(Me.strLicKey, m_strProductName))

        ' The same exact identifier match decides demo status, and any difference in the reply
        ' gives False.
        If String.Compare(Me.lic.GetEncryptedIdentifier(Me.strLicKey), sMasterData) = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
End Namespace
