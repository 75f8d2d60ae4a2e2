Imports hit.[Shared].Response

'A selector, pass an array of items and it hands back a selector with the items.. It also returns and array of booleans denoting which were selected.

Public Class frmSelector

#Region "Public Functions - Properties"
  Dim um As UserMessaging

#End Region

#Region "Private Variables"

  Private m_aryOptions() As String
  Private m_arySelected() As Boolean
  Private m_aryGridTitles() As String = New String() {"Item", "Select"}
  Private m_strTitle As String = "Selector"
  Private m_strCaption As String = "Please select the items you require below"
  Private m_strOk As String = "&Ok"
  Private m_strCancel As String = "&Cancel"
  Private m_blnDefault As Boolean = True
  Private m_blnCancelled As Boolean = True
  Private m_bNoneSelected As Boolean = False
  Private m_bIgnoreNoSuppliers As Boolean = False 'Ignore the no suppliers selected message
  Private m_bIsSupplierSelect As Boolean = True
  Private m_bAllowMultiSelect As Boolean = True   'Allow the selection of multiple rows
  Private m_iCheckColIndex As Integer = 0

  Public ReadOnly Property isSelected(pos As Integer) As Boolean
    Get
      If pos >= m_arySelected.GetLowerBound(0) And pos <= m_arySelected.GetUpperBound(0) Then
        Return m_arySelected(pos)
      Else
        ' Valid positions run from 0 to one less than the number of options, so an empty list
        ' makes every position fail.
        Throw New ApplicationException("isSelected array out of bounds error")
      End If
    End Get
  End Property

  Public ReadOnly Property isSelected() As Boolean()
    Get
      Return m_arySelected
    End Get
  End Property

  Public ReadOnly Property Cancelled() As Boolean
    Get
      Return m_blnCancelled
    End Get
  End Property

  Public ReadOnly Property NoneSelected() As Boolean
    Get
      Return m_bNoneSelected
    End Get
  End Property

  Public Property IgnoreNoSuppliers() As Boolean
    Get
      Return m_bIgnoreNoSuppliers
    End Get
    Set(ByVal value As Boolean)
      m_bIgnoreNoSuppliers = value
    End Set
  End Property

  Public Property IsSupplierSelect() As Boolean
    Get
      Return m_bIsSupplierSelect
    End Get
    Set(ByVal value As Boolean)
      m_bIsSupplierSelect = value
    End Set
  End Property


  Public Property AllowMultiSelect() As Boolean
    Get
      Return m_bAllowMultiSelect
    End Get
    Set(ByVal value As Boolean)
      m_bAllowMultiSelect = value
    End Set
  End Property

#End Region

  Private Sub frmSelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    'Bind the selector with an items array
    Dim dtSelector As New DataTable("Documents")
    Dim dcSelector As DataColumn
    Dim drSelector As DataRow
    Dim idx As System.Int32
    'Add the columns.
    dcSelector = dtSelector.Columns.Add(m_aryGridTitles(0), System.Type.GetType("System.String"))  'Add the Title Column
    ' Only the tick column stays editable.
    dcSelector.ReadOnly = True
    dcSelector = dtSelector.Columns.Add(m_aryGridTitles(1), System.Type.GetType("System.Boolean"))  'Add the checkbox column
    m_iCheckColIndex = 1

    'Now populate the datatable with the array values

    For Each s As String In m_aryOptions
      drSelector = dtSelector.NewRow
        drSelector(m_aryGridTitles(0)) = s
      drSelector(m_aryGridTitles(1)) = m_blnDefault
      dtSelector.Rows.Add(drSelector)   'Add to the table
    Next
    Me.dgvSelector.DataSource = dtSelector   'Set the datagrid's source to the table

    'Lastly specify how we want the data to be displayed.

    Me.dgvSelector.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
    For idx = 0 To Me.dgvSelector.Columns.Count - 1
        ' Sorting would reorder the rows, and btnOk_Click copies the ticks back by row index. Row
        ' order must stay the same as the options array.
        Me.dgvSelector.Columns(idx).SortMode = DataGridViewColumnSortMode.NotSortable
    Next
    Dim intWidth As Integer = dgvSelector.Columns(0).Width
    If dgvSelector.Columns(1).Width < 30 Then
      ' Autosizing is switched off before the widths are set by hand, otherwise it would override
      ' them. Column 0 keeps the width it autosized to.
      Me.dgvSelector.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
      Me.dgvSelector.Columns(0).Width = intWidth
      Me.dgvSelector.Columns(1).Width = 50
    End If

    resizeComponents()
  End Sub

  Public Sub New(ByVal ops() As String, ByVal gridtitle() As String, ByVal title As String, ByVal caption As String, ByVal ok As String, ByVal cancel As String, ByVal yesno As Boolean)

    InitializeComponent()
    um = New UserMessaging
    m_aryOptions = ops
    ' Titles with fewer than two entries are ignored and the defaults kept, since both columns
    ' need a name.
    If gridtitle.Length >= 2 Then m_aryGridTitles = gridtitle
    ReDim m_arySelected(m_aryOptions.Length - 1)
    For i As Integer = m_arySelected.GetLowerBound(0) To m_arySelected.GetUpperBound(0)
      m_arySelected(i) = yesno
    Next 'Set all to yes or no
    Me.Text = title
    TxtCaption.Text = caption     'The caption is defined
    btnOk.Text = ok
    btnCancel.Text = cancel
    m_blnDefault = yesno    'Default value to set the datagrid's default checkbox value.
    m_blnCancelled = True 'Always return true unless the user clicks ok. Hence Ok to generate the code and cancel to not generate it
  End Sub

  Public Sub New(ByVal ops() As String)

    InitializeComponent()
    um = New UserMessaging
    m_aryOptions = ops
    ' This constructor leaves every entry False while the grid rows start ticked, so isSelected
    ' only matches the grid after Ok.
    ReDim m_arySelected(m_aryOptions.Length - 1)

    'Take default values from the constants
    Me.Text = m_strTitle
    TxtCaption.Text = m_strCaption     'The caption is defined
    btnOk.Text = m_strOk      'Default the ok button caption to &ok
    btnCancel.Text = m_strCancel      'Default the cancel button to &Cancel
    m_blnCancelled = True 'Always return true unless the user clicks ok. Hence Ok to generate the code and cancel to not generate it
  End Sub


  Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
    Dim atLeastOneSelected As Boolean = False
    Dim idx As Integer = 0
    Dim checkOK As Boolean = True

    'Now populate m_arySelected 
    If m_bAllowMultiSelect = False Then
      'Check whether multiple rows have been selected
      Dim bOneSelected As Boolean = False
      For i = 0 To dgvSelector.Rows.Count - 1
        If dgvSelector.Rows(i).Cells(m_iCheckColIndex).Value = True Then
          If bOneSelected Then
            um.ErrorMessage("Only one company file can be selected, please correct and try again.")
            checkOK = False
            Exit For
          Else
            bOneSelected = True
          End If
        End If
      Next
    End If

    If checkOK Then
      ' The grid has one row per option because users cannot add or delete rows, so row idx maps
      ' to option idx.
      For idx = 0 To m_arySelected.Length - 1
        If dgvSelector.Rows(idx).Cells(1).Value Then
          m_arySelected(idx) = dgvSelector.Rows(idx).Cells(1).Value 'Flag as selected
          atLeastOneSelected = True
        Else
          m_arySelected(idx) = dgvSelector.Rows(idx).Cells(1).Value   'Flag as not selected
        End If
      Next

      If atLeastOneSelected Then 'At least one item selected
        m_blnCancelled = False
        Me.Hide()
      Else
        If m_bIsSupplierSelect Then
          ' With IgnoreNoSuppliers the user may confirm an empty choice. Answering No keeps the
          ' dialog open.
          If m_bIgnoreNoSuppliers Then
            If um.YesNoMessage("No suppliers have been selected, No Purchase Orders will be created in sage. Would you like to continue?") = MsgBoxResult.Yes Then
              m_blnCancelled = False
              m_bNoneSelected = True
              Me.Hide()
            End If
          Else
            um.ErrorMessage("No suppliers have been selected, please select the relevant supplier(s)")
            Exit Sub
          End If
        Else  'When selecting the modules, these arnt required
          ' Ok with nothing ticked is a confirmed empty choice: Cancelled False, NoneSelected True.
          m_blnCancelled = False
          m_bNoneSelected = True
          Me.Hide()
        End If
      End If
    End If


  End Sub

  Private Sub resizeComponents()
    Dim iWidth As Integer
    'Find the width of the grid
    iWidth = dgvSelector.Columns(0).Width
    iWidth += dgvSelector.Columns(1).Width
    iWidth += 60
    dgvSelector.Width = iWidth
    TxtCaption.Width = iWidth
    iWidth += 32

    ' Setting Width raises the Resize handler, which also sets the grid height and the button
    ' rows. For example, column widths of 200 and 50 give a grid of 310 and a form of 342, with Ok
    ' at 170 and Cancel at 251.
    Me.Width = iWidth

    btnOk.Location = New Drawing.Point(iWidth - 172, btnOk.Location.Y)
    btnCancel.Location = New Drawing.Point(iWidth - 91, btnCancel.Location.Y)

  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    m_blnCancelled = True  'Mark as cancelled

    Me.Hide()
  End Sub

  Private Sub FormSelector_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    ' Closing is turned into a hide so the form survives and the caller can still read isSelected,
    ' Cancelled and NoneSelected afterwards. Closing from the title bar leaves Cancelled as it
    ' was.
    e.Cancel = True
    Me.Hide()
  End Sub

  Private Sub FrmSelector_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize

    ' The 32 and the 172 and 91 offsets match resizeComponents, so both layouts agree.
    dgvSelector.Width = Me.Width - 32
    dgvSelector.Height = Me.Height - 120

    TxtCaption.Width = Me.Width - 32

    btnOk.Location = New Drawing.Point(Me.Width - 172, Me.Height - 65)
    btnCancel.Location = New Drawing.Point(Me.Width - 91, Me.Height - 65)

  End Sub
End Class
