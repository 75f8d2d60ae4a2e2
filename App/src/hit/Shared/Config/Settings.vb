' Loads application options from an XML file into a DataSet and saves them back. Callers read and
' write name/value pairs in a "ConfigValues" table, and look up per-document values in a
' "Document" table that exists only when the file supplies it. Both constructors resolve file
' paths from appSettings, with a fallback to the application directory, and then load at once.
' GetOptions and SetOptions move values between a GroupBox's tagged controls and the table. Edits
' stay in memory until Store writes the DataSet.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Configuration


Namespace hit.[Shared].Config
<ComVisible(False)>
Public Class Settings

	''' <summary>
	''' Indexes into a control's comma-separated Tag, e.g. a Tag of "AutoSave,Boolean,True" gives
	''' option name "AutoSave", data type "Boolean" and default "True".
	''' </summary>
	Private Const pcTagSplitOptionName As Integer = 0
	Private Const pcTagSplitDataType As Integer = 1
	Private Const pcTagSplitDefaultValue As Integer = 2

	Private m_sConfigFileName As String
	Private m_sConfigFileNameDefault As String
	Private m_ds As DataSet
	''' <summary>
	''' Becomes True only after GetData finishes without throwing.
	''' </summary>
	Private m_Initialised As Boolean

	Public ReadOnly Property ConfigFileName() As String
		Get
			Return m_sConfigFileName
		End Get
	End Property

	Public ReadOnly Property ConfigFileNameDefault() As String
		Get
			Return m_sConfigFileNameDefault
		End Get
	End Property

	Public Property DS() As DataSet
		Get
			Return m_ds
		End Get
		Set(ByVal value As DataSet)
			m_ds = value
		End Set
	End Property

	Public ReadOnly Property Initialised() As Boolean
		Get
			Return m_Initialised
		End Get
	End Property

	Public Sub New()
		' IIf evaluates both branches, so the appSettings key is always read twice. A missing or
		' empty key falls back to settings.xml in the application directory.
		m_sConfigFileName = IIf(String.IsNullOrEmpty(ConfigurationManager.AppSettings("ConfigFileName")), My.Application.Info.DirectoryPath & "\settings.xml", ConfigurationManager.AppSettings("ConfigFileName"))
		m_sConfigFileNameDefault = IIf(String.IsNullOrEmpty(ConfigurationManager.AppSettings("ConfigFileNameDefault")), My.Application.Info.DirectoryPath & "\settings_def.xml", ConfigurationManager.AppSettings("ConfigFileNameDefault"))
		m_Initialised = False
		GetData()
	End Sub

	Public Sub New(ByRef sConfigFileName As String)
		m_sConfigFileName = IIf(String.IsNullOrEmpty(ConfigurationManager.AppSettings("ConfigFileName")), My.Application.Info.DirectoryPath & "\settings.xml", ConfigurationManager.AppSettings("ConfigFileName"))
		m_sConfigFileNameDefault = IIf(String.IsNullOrEmpty(ConfigurationManager.AppSettings("ConfigFileNameDefault")), My.Application.Info.DirectoryPath & "\settings_def.xml", ConfigurationManager.AppSettings("ConfigFileNameDefault"))
		m_Initialised = False
		' The argument replaces the resolved main path, but the default file name still comes from
		' appSettings or the fallback.
		m_sConfigFileName = sConfigFileName
		GetData()
	End Sub

	''' <summary>
	''' A missing file is not an error: it yields an empty ConfigValues table with string OptionName
	''' and OptionValue columns, so GetOption and SetOption still work. Any read failure is rethrown
	''' as an ApplicationException naming the file.
	''' </summary>
	Protected Function GetData() As Boolean
		Try
			GetData = False
			m_ds = New DataSet("Config")
			If File.Exists(m_sConfigFileName) Then
				' ReadSchema uses the schema embedded in the file, which Store writes with
				' WriteSchema, so column types survive a round trip.
				m_ds.ReadXml(m_sConfigFileName, XmlReadMode.ReadSchema)
			Else
				Dim dt As DataTable = New DataTable("ConfigValues")
				dt.Columns.Add("OptionName", Type.GetType("System.String"))
				dt.Columns.Add("OptionValue", Type.GetType("System.String"))
				m_ds.Tables.Add(dt)
			End If
			m_Initialised = True
			GetData = True
		Catch ex As Exception
			Throw New ApplicationException("An error occurred while getting the configuration settings from the file '" & m_sConfigFileName & "'." & vbCrLf & vbCrLf & ex.Message)
		End Try
	End Function

	Public Function Store() As Boolean
		Store = Store(m_sConfigFileName)
	End Function

	''' <summary>
	''' Also makes this path the current ConfigFileName, so later calls to the parameterless Store
	''' write to the same file.
	''' </summary>
	Public Function Store(ByRef sConfigFileName As String) As Boolean
		Try
			Store = False
			m_sConfigFileName = sConfigFileName
			m_ds.WriteXml(sConfigFileName, XmlWriteMode.WriteSchema)
			Store = True
		Catch ex As Exception
			Throw New ApplicationException("An error occurred while writing the configuration settings to the file." & vbCrLf & vbCrLf & ex.Message)
		End Try
	End Function

	''' <summary>
	''' Returns "" when no row matches. Single quotes are doubled for the filter, e.g. O'Brien
	''' becomes 'O''Brien', and only the first match is read. The filter stays set on the table's
	''' shared DefaultView after the call.
	''' </summary>
	Public Function GetOption(ByRef OptionName As String) As String
		Try
			Dim dv As DataView

			GetOption = ""
			dv = m_ds.Tables("ConfigValues").DefaultView
			dv.RowFilter = "OptionName='" & Replace(OptionName, "'", "''") & "'"
			If dv.Count > 0 Then
				GetOption = dv(0)("OptionValue").ToString()
			End If

		Catch ex As Exception
			Throw New ApplicationException("An error occurred while retreiving config value '" & OptionName & "'." _
				 & vbCrLf & vbCrLf & ex.Message)
		End Try
	End Function

	''' <summary>
	''' Filters the Document table to active rows matching type and starting status, then returns
	''' column sOptionName of the first match. A missing table or column surfaces as the wrapped
	''' exception.
	''' </summary>
	Public Function GetOption(ByRef sDocType As String, ByRef sDocStatus As String, ByRef sOptionName As String) As String
		Try
			Dim dv As DataView

			GetOption = ""
			dv = m_ds.Tables("Document").DefaultView
			dv.RowFilter = "Active=true AND QWDocumentType='" + Replace(sDocType, "'", "''") + "' AND QWStartingStatus='" + Replace(sDocStatus, "'", "''") + "'"
			If dv.Count > 0 Then
				GetOption = dv(0)(sOptionName).ToString()
			End If

		Catch ex As Exception
			Throw New ApplicationException("An error occurred while retreiving config value '" & sOptionName & "' where Document Type is '" + sDocType + "' and Document Status is '" + sDocStatus + "'." _
				 & vbCrLf & vbCrLf & ex.Message)
		End Try
	End Function

	''' <summary>
	''' Overwrites the first row with this name, or appends a new row. This keeps names unique as
	''' long as rows are added only here.
	''' </summary>
	Public Function SetOption(ByRef OptionName As String, ByRef OptionValue As String) As Boolean
		Try
			SetOption = False
			Dim dv As DataView
			dv = m_ds.Tables("ConfigValues").DefaultView
			dv.RowFilter = "OptionName='" & Replace(OptionName, "'", "''") & "'"
			Dim dr As DataRow
			If dv.Count > 0 Then
				dv(0)("OptionValue") = OptionValue
			Else
				dr = m_ds.Tables("ConfigValues").NewRow
				dr("OptionName") = OptionName
				dr("OptionValue") = OptionValue
				m_ds.Tables("ConfigValues").Rows.Add(dr)
			End If

			SetOption = True
		Catch ex As Exception
			Throw New ApplicationException("An error occurred while setting config value '" & OptionName & "' to '" & OptionValue & "'." _
				 & vbCrLf & vbCrLf & ex.Message)
		End Try
	End Function

	''' <summary>
	''' Any data type name not listed returns False, so the value is skipped or defaulted by the
	''' callers. "Boolean" accepts any number or True/False in any case, e.g. "1" or "FALSE".
	''' "String" accepts anything, even empty.
	''' </summary>
	Protected Function ValidateValue(ByRef sDataType As String, ByRef oValue As Object) As Boolean
		ValidateValue = False
		Select Case sDataType
			Case "Boolean"
				If Not String.IsNullOrEmpty(oValue) Then
					If IsNumeric(oValue) Or String.Compare(System.Boolean.FalseString, oValue.ToString(), True) = 0 Or String.Compare(System.Boolean.TrueString, oValue.ToString(), True) = 0 Then
						ValidateValue = True
					End If
				End If
			Case "Date"
				If Not String.IsNullOrEmpty(oValue) Then
					If IsDate(oValue) Then
						ValidateValue = True
					End If
				End If
			Case "Integer", "Single"
				If Not String.IsNullOrEmpty(oValue) Then
					If IsNumeric(oValue) Then
						ValidateValue = True
					End If
				End If
			Case "String"
				ValidateValue = True
		End Select

	End Function

	''' <summary>
	''' Visits only direct children of the group and ignores controls with no Tag. The value is read
	''' by control type name, and values that fail validation are skipped silently. An unsupported
	''' control type throws, and the exception is rewrapped with the group's name.
	''' </summary>
	Public Function SetOptions(ByRef grp As GroupBox) As Boolean
		Try
			Dim ctl As Object
			Dim sTagValues() As String
			Dim oControlValue As Object
			Dim sType As String

			SetOptions = True
			For Each ctl In grp.Controls
				If Not String.IsNullOrEmpty(ctl.Tag) Then
					sType = ctl.GetType().Name
					Select Case sType
						Case "CheckBox", "RadioButton"
							oControlValue = ctl.Checked
						Case "ComboBox", "Label", "TextBox"
							oControlValue = ctl.Text
						Case "NumericUpDown"
							oControlValue = ctl.Value
						Case Else
							Throw New ApplicationException("Set Options could not find type for Control '" & ctl.Name & "', Type '" & ctl.GetType().ToString() & "'.")
					End Select
					sTagValues = Split(ctl.Tag, ",")
					If ValidateValue(sTagValues(pcTagSplitDataType), oControlValue) Then
						If Not SetOption(sTagValues(pcTagSplitOptionName), oControlValue) Then
							SetOptions = False
						End If
					End If
				End If
			Next
		Catch ex As Exception
			SetOptions = False
			Throw New ApplicationException("An error occurred while setting the config values from '" & grp.Name & "'." _
				 & vbCrLf & vbCrLf & ex.Message)
		End Try
	End Function

	''' <summary>
	''' Loads each tagged control from the stored value, or from the Tag's default when validation
	''' fails. A missing option also falls back, since GetOption returns "". Returns True only if at
	''' least one tagged control was handled, and a Tag without a third field throws on fallback.
	''' </summary>
	Public Function GetOptions(ByRef grp As GroupBox) As Boolean
		Try
			Dim ctl As Object
			Dim sTagValues() As String
			Dim sConfigValue As String
			Dim sType As String
			Dim sDataType As String

			GetOptions = False
			For Each ctl In grp.Controls
				If Not String.IsNullOrEmpty(ctl.Tag) Then
					sTagValues = Split(ctl.Tag, ",")
					sConfigValue = GetOption(sTagValues(pcTagSplitOptionName))
					sDataType = sTagValues(pcTagSplitDataType)
					sType = ctl.GetType().Name
					Select Case sType
						Case "CheckBox", "RadioButton"
							If ValidateValue(sDataType, sConfigValue) Then
								' CBool accepts numbers too, e.g. "0" gives False and "5" gives
								' True.
								ctl.Checked = CBool(sConfigValue)
							Else
								' The default must be "True" or "False" (any case), since
								' Boolean.Parse rejects numbers.
								ctl.Checked = Boolean.Parse(sTagValues(pcTagSplitDefaultValue))
							End If
						Case "ComboBox", "Label", "TextBox"
							If ValidateValue(sDataType, sConfigValue) Then
								ctl.Text = sConfigValue
							Else
								ctl.Text = sTagValues(pcTagSplitDefaultValue)
							End If
						Case "NumericUpDown"
							If ValidateValue(sDataType, sConfigValue) Then
								ctl.Value = sConfigValue
							Else
								' The default must parse as an Int32 and lie within the control's
								' Minimum and Maximum, or setting Value throws.
								ctl.Value = System.Int32.Parse(sTagValues(pcTagSplitDefaultValue))
							End If
						Case Else
							Throw New ApplicationException("Get Options could not find type for Control '" & ctl.Name & "', Type '" & ctl.GetType().ToString() & "'.")
					End Select
					GetOptions = True
				End If
			Next
		Catch ex As Exception
			Throw New ApplicationException("An error occurred while setting the config values from '" & grp.Name & "'." _
				 & vbCrLf & vbCrLf & ex.Message)
		End Try
	End Function

End Class
End Namespace
