' A selection dialog whose constructor keeps the given detail and title arrays and applies the
' supplied window title, caption and button labels, starting in the cancelled state.
Namespace hit.[Shared]
Public Class frmImageSelector

#Region " Member Variables "

  Private um As Response.UserMessaging

  Private m_aryDetails() As String
  Private m_aryTitles() As String

  Private m_strTitle As String = "Selector"
  Private m_strCaption As String = "Please select the correct address below"
  Private m_strOk As String = "&Ok"
  Private m_strCancel As String = "&Cancel"
  ''' <summary>
  ''' Set True again in the constructor, so the form reads as cancelled unless this flag is later
  ''' cleared.
  ''' </summary>
  Private m_blnCancelled As Boolean = True

#End Region

  Public Sub New(ByVal details() As String, ByVal titles() As String, ByVal title As String, ByVal caption As String, _
            ByVal ok As String, ByVal cancel As String)
    'This call is required by the designer.
    InitializeComponent()

    um = New Response.UserMessaging()

    ' Arrays are reference types, so the caller's later changes show through these fields.
    Me.m_aryTitles = titles
    Me.m_aryDetails = details

    Me.Text = title
    Me.TxtCaption.Text = caption

    Me.btnOk.Text = ok
    Me.btnCancel.Text = cancel

    Me.m_blnCancelled = True

    ' ControlChars.NewLine splits each option label over two lines.
    Me.btnOption1.Text = "address 1 ," & ControlChars.NewLine & "address 1 "
    Me.btnOption2.Text = "address 2 ," & ControlChars.NewLine & "address 2 "


  End Sub
End Class
End Namespace
