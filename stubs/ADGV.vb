' Stand-in for the outside grid control library (namespace Zuby.ADGV), which no package registry
' here serves: a DataGridView with a filter string, and the search tool bar, with just the
' members the alarms window calls.
Imports System.Windows.Forms

Namespace Zuby.ADGV

    Public Class AdvancedDataGridView
        Inherits DataGridView

        Private m_sFilter As String = ""

        Public Event FilterStringChanged As EventHandler

        Public Property FilterAndSortEnabled As Boolean = True
        Public Property FilterStringChangedInvokeBeforeDatasourceUpdate As Boolean = True
        Public Property SortStringChangedInvokeBeforeDatasourceUpdate As Boolean = True
        Public Property MaxFilterButtonImageHeight As Integer = 16

        ''' <summary>The grid's filter; setting it raises FilterStringChanged.</summary>
        Public Property FilterString As String
            Get
                Return m_sFilter
            End Get
            Set(value As String)
                m_sFilter = If(value, "")
                RaiseEvent FilterStringChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' Setting the same BindingSource again rebinds the grid, so that its columns follow a new
        ''' DataSource or DataMember of that BindingSource, as they do on .NET; Mono's grid only
        ''' builds them when its own DataSource changes.
        ''' </summary>
        Public Shadows Property DataSource As Object
            Get
                Return MyBase.DataSource
            End Get
            Set(value As Object)
                If value IsNot Nothing AndAlso value Is MyBase.DataSource Then MyBase.DataSource = Nothing
                MyBase.DataSource = value
            End Set
        End Property

        Public Sub SetDoubleBuffered()
            DoubleBuffered = True
        End Sub

        Public Sub SetFilterDateAndTimeEnabled(col As DataGridViewColumn, bEnabled As Boolean)
            If col IsNot Nothing AndAlso bEnabled Then col.DefaultCellStyle.Format = "yyyy-MM-dd HH:mm:ss"
        End Sub

        Public Sub DisableFilterAndSort(col As DataGridViewColumn)
            If col IsNot Nothing Then col.SortMode = DataGridViewColumnSortMode.NotSortable
        End Sub

        Public Sub CleanFilterAndSort()
            m_sFilter = ""
        End Sub
    End Class

    Public Class AdvancedDataGridViewSearchToolBarSearchEventArgs
        Inherits EventArgs

        Public ReadOnly Property ValueToSearch As String
        Public ReadOnly Property ColumnToSearch As DataGridViewColumn

        Public Sub New(sValue As String, col As DataGridViewColumn)
            ValueToSearch = sValue
            ColumnToSearch = col
        End Sub
    End Class

    ''' <summary>Items 0 to 2: the caption, the column combo ("(All Columns)" first) and the search text.</summary>
    Public Class AdvancedDataGridViewSearchToolBar
        Inherits ToolStrip

        Private ReadOnly m_lblSearch As New ToolStripLabel("Search:")
        Private ReadOnly m_cboColumns As New ToolStripComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList}
        Private ReadOnly m_txtSearch As New ToolStripTextBox() With {.AutoSize = False, .Width = 200}
        Private ReadOnly m_columns As New List(Of DataGridViewColumn)

        Public Event Search(sender As Object, e As AdvancedDataGridViewSearchToolBarSearchEventArgs)

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            m_cboColumns.Items.Add("(All Columns)")
            m_cboColumns.SelectedIndex = 0
            Items.AddRange(New ToolStripItem() {m_lblSearch, m_cboColumns, m_txtSearch})
            AddHandler m_txtSearch.KeyDown, AddressOf SearchKeyDown
            AddHandler m_txtSearch.TextChanged, Sub() Text = m_txtSearch.Text
        End Sub

        Public Sub SetColumns(cols As DataGridViewColumnCollection)
            m_columns.Clear()
            m_cboColumns.Items.Clear()
            m_cboColumns.Items.Add("(All Columns)")
            For Each c As DataGridViewColumn In cols
                If c.Visible Then
                    m_columns.Add(c)
                    m_cboColumns.Items.Add(c.HeaderText)
                End If
            Next
            m_cboColumns.SelectedIndex = 0
        End Sub

        ''' <summary>Raises Search with the text and the chosen column (Nothing for all columns).</summary>
        Public Sub DoSearch()
            Dim col As DataGridViewColumn = Nothing
            If m_cboColumns.SelectedIndex > 0 Then col = m_columns(m_cboColumns.SelectedIndex - 1)
            RaiseEvent Search(Me, New AdvancedDataGridViewSearchToolBarSearchEventArgs(m_txtSearch.Text, col))
        End Sub

        Private Sub SearchKeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then DoSearch()
        End Sub
    End Class

End Namespace
