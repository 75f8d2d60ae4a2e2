' Wraps MsgBox and InputBox so every prompt carries the application's product name as its title.
' Each method fixes the icon or buttons for one kind of message, and the yes/no methods return the
' button the user pressed.
Namespace hit.[Shared].Response
Public Class UserMessaging

	Public Sub ErrorMessage(ByRef msg As String)

		MsgBox(msg, MsgBoxStyle.Critical, My.Application.Info.ProductName)

	End Sub

	''' <summary>
	''' Uses the Exclamation icon, while ErrorMessage uses Critical.
	''' </summary>
	Public Sub FatalErrorMessage(ByRef msg As String)

		MsgBox(msg, MsgBoxStyle.Exclamation, My.Application.Info.ProductName)

	End Sub

	Public Sub InformationMessage(ByRef msg As String)

		MsgBox(msg, MsgBoxStyle.Information, My.Application.Info.ProductName)

	End Sub

	Public Function YesNoMessage(ByRef msg As String) As MsgBoxResult

		YesNoMessage = MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Application.Info.ProductName)

	End Function

	''' <summary>
	''' Adds the caller's flag to YesNo and Question, e.g. MsgBoxStyle.DefaultButton2 makes No the
	''' default button.
	''' </summary>
	Public Function YesNoMessage(ByRef msg As String, ByRef defaultButton As MsgBoxStyle) As MsgBoxResult

		YesNoMessage = MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question + defaultButton, My.Application.Info.ProductName)

	End Function

	Public Function InputMessage(ByRef msg As String) As String

		' Returns "" if the user cancels.
		InputMessage = InputBox(msg, My.Application.Info.ProductName)

	End Function

End Class
End Namespace
