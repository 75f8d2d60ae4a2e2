' Wraps late-bound automation objects for the running QuoteWerks application and its back-end
' installations list, and reads licensing, installation and current-document details through them.
' The constructor creates both objects, then picks the installation whose path matches the
' last-used path in the registry. Every later lookup uses that 1-based index. Any failure while
' creating or choosing leaves IsRunning False, and the getters then fail. Each getter wraps its
' failure in an ApplicationException carrying the underlying message.
Namespace hit.Shared.Registration
    Public Class QWlicense
        ''' <summary>
        ''' 1-based position in the installations collection, set once by the constructor.
        ''' </summary>
        Private m_instanceIndex As Integer
        ''' <summary>
        ''' Members of these Object fields are resolved at run time through late binding, so a
        ''' missing member only fails when it is called.
        ''' </summary>
        Private qwBackEndAPI As Object
        Private qwAppAPI As Object
        Private m_isRunning As Boolean

        ''' <summary>
        ''' Attaches to the running QuoteWerks application and to its installations (back-end API)
        ''' and picks the last-used installation. IsRunning stays False when QuoteWerks can't be
        ''' reached.
        ''' </summary>
        Public Sub New()
            ' getLastInstallIndex runs before m_isRunning is set, so a failure there also leaves
            ' IsRunning False.
            Try
                qwAppAPI = CreateObject("QuoteWerks.Application")
                qwBackEndAPI = CreateObject("QWBackEndAPI.Installations")
                m_instanceIndex = getLastInstallIndex()
                m_isRunning = True
            Catch ex As Exception
                m_isRunning = False
            End Try
        End Sub

        Public ReadOnly Property IsRunning As Boolean
            Get
                Return m_isRunning
            End Get
        End Property

        Public ReadOnly Property InstanceIndex As Integer
            Get
                Return m_instanceIndex
            End Get
        End Property


        ''' <summary>
        ''' Gives callers the raw object for their own late-bound calls. It may be Nothing when
        ''' IsRunning is False.
        ''' </summary>
        Public ReadOnly Property BackEndApi As Object
            Get
                Return qwBackEndAPI
            End Get
        End Property

        Public ReadOnly Property AppApi As Object
            Get
                Return qwAppAPI
            End Get
        End Property


        Public Function getLicenseKey() As String
            Dim strRtn As String

            Try
                strRtn = ""
                Dim intCount As Integer

                ' Licenses are 1-based, and the key of the first license marked primary is taken.
                Dim qwInstance = qwBackEndAPI.Item(m_instanceIndex)
                Dim idxCount As Integer = qwInstance.Licensing.Licenses.Count
                For intCount = 1 To idxCount
                    If (qwInstance.Licensing.Licenses.Item(intCount).IsPrimary) = True Then
                        strRtn = qwInstance.Licensing.Licenses.Item(intCount).LicenseKey
                        Exit For
                    End If
                Next

                ' This throw lands in the Catch below, so the caller sees it nested inside the
                ' general error message.
                If String.IsNullOrEmpty(strRtn) Then
                    Throw New ApplicationException("A valid QuoteWerks Primary License key could not be found.")
                End If
            Catch ex As Exception
                Throw New ApplicationException("Error occurred getting QuoteWerks Primary License key:" & vbCrLf & vbCrLf & ex.Message)
            End Try

            Return strRtn
        End Function


        ''' <summary>
        ''' Returns the same Path property that getLastInstallIndex compares against the registry.
        ''' </summary>
        Public Function getInstallPath() As String
            Dim strRtn As String

            Try
                Dim qwInstance = qwBackEndAPI.Item(m_instanceIndex)
                strRtn = qwInstance.Path

            Catch ex As Exception
                Throw New ApplicationException("Error occurred getting QuoteWerks installation path:" & vbCrLf & vbCrLf & ex.Message)

            End Try

            Return strRtn
        End Function

        Public Function getLastInstallIndex() As Integer
            Dim i As Integer = 1
            Try
                Dim intCount As Integer
                ' A missing value falls back to an empty path.
                Dim strLastInstallPath As String = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\QuoteWerks\Version 4", "LastInstallationPath", ""))

                Dim intRtn As Integer
                ' Paths compare case-insensitively and the last match wins. If none matches,
                ' intRtn keeps its default 0, and 0 is returned instead of the initial 1.
                For intCount = 1 To qwBackEndAPI.Count
                    If String.Compare(strLastInstallPath, qwBackEndAPI.Item(intCount).Path, True) = 0 Then
                        intRtn = intCount
                    End If
                Next
                i = intRtn

            Catch ex As Exception
                Throw New ApplicationException("Error occurred getting QuoteWerks installation index." & vbCrLf & vbCrLf & ex.Message)
            End Try

            Return i
        End Function
        ''' <summary>
        ''' Asks the application object, not the back-end installation, for the logged-in user.
        ''' </summary>
        Public Function getLoggedUser() As String
            Try
                Return qwAppAPI.Users.LoggedInUser()

            Catch ex As Exception
                Throw New ApplicationException("Error occurred getting QuoteWerks logged in User Name:" & vbCrLf & vbCrLf & ex.Message)
            End Try
        End Function
        Public Function getQWUserCount() As Integer
            Dim i As Integer = 0
            Try
                Dim intCount As Integer
                Dim strType As String = ""
                Dim qwInstance As Object
                qwInstance = qwBackEndAPI.Item(m_instanceIndex)
                ' First pass finds the license type of the primary license.
                Dim idxCount As Integer = qwInstance.Licensing.Licenses.Count
                For intCount = 1 To idxCount
                    If (qwInstance.Licensing.Licenses.Item(intCount).IsPrimary) = True Then
                        strType = CStr(qwInstance.Licensing.Licenses.Item(intCount).LicenseType())
                        Exit For
                    End If
                Next

                idxCount = qwInstance.Licensing.Licenses.Count
                ' Second pass sums UserCount over registered licenses of that same type, compared
                ' case-insensitively. A registered primary with 5 users plus another registered
                ' license of the same type with 3 users gives 8. Licenses of other types, and
                ' unregistered ones, add nothing.
                For intCount = 1 To idxCount
                    If (qwInstance.Licensing.Licenses.Item(intCount).IsRegistered) = True AndAlso String.Compare(CStr(qwInstance.Licensing.Licenses.Item(intCount).LicenseType()), strType, True) = 0 Then
                        i += CInt(qwInstance.Licensing.Licenses.Item(intCount).UserCount)
                    End If
                Next

                ' Drops the local reference to the installation object.
                qwInstance = Nothing

            Catch ex As Exception
                Throw New ApplicationException("Error occurred getting QuoteWerks user count." & vbCrLf & vbCrLf & ex.Message)
            End Try

            Return i
        End Function

        Public Function getCurrentDocName() As String
            Dim strRtn As String

            Try
                strRtn = ""

                ' Reads the DocName header field of the document QuoteWerks currently has open.
                strRtn = qwAppAPI.DocFunctions.GetDocumentHeaderValue("DocName")
            Catch ex As Exception
                Throw New ApplicationException("Error occurred retreiving the current document name from QuoteWerks." & vbCrLf & vbCrLf & Err.Description & ".")
            End Try

            Return strRtn
        End Function
        Public Function getCurrentDocNo() As String
            Dim strRtn As String

            Try
                strRtn = ""

                ' Same lookup as getCurrentDocName, but for the DocNo field.
                strRtn = qwAppAPI.DocFunctions.GetDocumentHeaderValue("DocNo")
            Catch ex As Exception
                Throw New ApplicationException("Error occurred retreiving the current document number from QuoteWerks." & vbCrLf & vbCrLf & Err.Description & ".")
            End Try

            Return strRtn
        End Function
    End Class

End Namespace
