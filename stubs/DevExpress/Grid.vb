' Stand-in for the DevExpress grid, which can't be had here: GridControl shows its MainView, a
' GridView, in a DataGridView bound to DataSource, and exports the rows as shown to .xls (through
' NPOI's HSSF), tab-separated text or an HTML table.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports NPOI.HSSF.UserModel

Namespace DevExpress.XtraGrid

    Public Class ControlNavigator
        Public Property Name As String
    End Class

    Public Class UserLookAndFeel
        Public Property UseWindowsXPTheme As Boolean
    End Class

    Public Class GridControl
        Inherits DataGridView

        Private m_dataSource As Object

        Public Sub New()
            AutoGenerateColumns = False
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
        End Sub

        ''' <summary>
        ''' MainView is Nothing until it is set. DevExpress's GridControl makes a default view, but
        ''' here setting DataSource before MainView throws NullReferenceException in
        ''' RefreshDataSource, and so does a MainView that is not a GridView.
        ''' </summary>
        Public Property MainView As BaseView
        Public ReadOnly Property ViewCollection As New List(Of BaseView)
        Public ReadOnly Property RepositoryItems As New List(Of RepositoryItem)
        Public ReadOnly Property EmbeddedNavigator As New ControlNavigator
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel

        Public Shadows Property DataSource As Object
            Get
                Return m_dataSource
            End Get
            Set(ByVal value As Object)
                m_dataSource = value
                RefreshDataSource()
            End Set
        End Property

        ''' <summary>Binds again: a column for each visible column of the view, in VisibleIndex order,
        ''' with a check box for a Boolean field or a check edit.</summary>
        Public Sub RefreshDataSource()
            ' The view's columns are read only here, so columns added or changed after DataSource
            ' is set stay unseen until this is called again. DevExpress shows changes to a view's
            ' columns at once.
            MyBase.DataSource = Nothing
            Columns.Clear()
            Dim fields As PropertyDescriptorCollection = ListBindingHelper.GetListItemProperties(m_dataSource)
            For Each column In CType(MainView, GridView).Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex)
                Dim field As PropertyDescriptor = fields.Find(column.FieldName, True)
                Dim isCheck As Boolean = TypeOf column.ColumnEdit Is RepositoryItemCheckEdit OrElse (field IsNot Nothing AndAlso field.PropertyType Is GetType(Boolean))
                Dim shown As DataGridViewColumn = If(isCheck, New DataGridViewCheckBoxColumn(), New DataGridViewTextBoxColumn())
                shown.DataPropertyName = column.FieldName
                shown.HeaderText = column.Caption
                shown.Width = column.Width
                shown.ReadOnly = column.OptionsColumn.ReadOnly OrElse Not column.OptionsColumn.AllowEdit
                Columns.Add(shown)
            Next
            MyBase.DataSource = m_dataSource
        End Sub

        ''' <summary>A ticked box reaches the bound row at once.</summary>
        Protected Overrides Sub OnCellContentClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            EndEdit()
        End Sub

        ''' <summary>The visible columns' captions, then the rows as shown.</summary>
        Private Function ShownRows() As List(Of Object())
            Dim shown As New List(Of Object()) From {Columns.Cast(Of DataGridViewColumn)().Select(Function(c) CObj(c.HeaderText)).ToArray()}
            For Each row As DataGridViewRow In Rows
                shown.Add(row.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value).ToArray())
            Next
            Return shown
        End Function

        Public Sub ExportToXls(ByVal filePath As String)
            Dim book As New HSSFWorkbook()
            Dim sheet = book.CreateSheet("Sheet1")
            Dim rows = ShownRows()
            For i As Integer = 0 To rows.Count - 1
                Dim sheetRow = sheet.CreateRow(i)
                For j As Integer = 0 To rows(i).Length - 1
                    Dim value As Object = rows(i)(j)
                    If TypeOf value Is Integer OrElse TypeOf value Is Double Then
                        sheetRow.CreateCell(j).SetCellValue(CDbl(value))
                    Else
                        sheetRow.CreateCell(j).SetCellValue(Convert.ToString(value))
                    End If
                Next
            Next
            Using stream As New FileStream(filePath, FileMode.Create)
                book.Write(stream)
            End Using
        End Sub

        Public Sub ExportToText(ByVal filePath As String)
            File.WriteAllLines(filePath, ShownRows().Select(Function(r) String.Join(vbTab, r)))
        End Sub

        Public Sub ExportToHtml(ByVal filePath As String)
            Dim html As New StringBuilder("<html><head><meta charset=""utf-8""></head><body><table border=""1"">")
            Dim tag As String = "th"
            For Each row In ShownRows()
                html.Append("<tr>")
                For Each value In row
                    html.AppendFormat("<{0}>{1}</{0}>", tag, WebUtility.HtmlEncode(Convert.ToString(value)))
                Next
                html.Append("</tr>")
                tag = "td"
            Next
            File.WriteAllText(filePath, html.Append("</table></body></html>").ToString())
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    Public Enum ShowFilterPanelMode
        [Default]
        Never
    End Enum

    Public Class BaseView
        Implements ISupportInitialize

        Public Property Name As String
        Public Property GridControl As GridControl

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    Public Enum GroupDrawMode
        [Default]
        Office2003
    End Enum

    Public Class GridOptionsCustomization
        Public Property AllowColumnMoving As Boolean = True
        Public Property AllowFilter As Boolean = True
        Public Property AllowGroup As Boolean = True
        Public Property AllowSort As Boolean = True
    End Class

    Public Class GridOptionsView
        Public Property ColumnAutoWidth As Boolean = True
        Public Property EnableAppearanceEvenRow As Boolean
        Public Property EnableAppearanceOddRow As Boolean
        Public Property ShowGroupPanel As Boolean = True
        Public Property GroupDrawMode As GroupDrawMode
        Public Property ShowFilterPanelMode As ShowFilterPanelMode
    End Class

    Public Class GridViewAppearances
        Public ReadOnly Property ColumnFilterButton As New AppearanceObject
        Public ReadOnly Property ColumnFilterButtonActive As New AppearanceObject
        Public ReadOnly Property Empty As New AppearanceObject
        Public ReadOnly Property EvenRow As New AppearanceObject
        Public ReadOnly Property FilterCloseButton As New AppearanceObject
        Public ReadOnly Property FilterPanel As New AppearanceObject
        Public ReadOnly Property FixedLine As New AppearanceObject
        Public ReadOnly Property FocusedCell As New AppearanceObject
        Public ReadOnly Property FocusedRow As New AppearanceObject
        Public ReadOnly Property FooterPanel As New AppearanceObject
        Public ReadOnly Property GroupButton As New AppearanceObject
        Public ReadOnly Property GroupFooter As New AppearanceObject
        Public ReadOnly Property GroupPanel As New AppearanceObject
        Public ReadOnly Property GroupRow As New AppearanceObject
        Public ReadOnly Property HeaderPanel As New AppearanceObject
        Public ReadOnly Property HideSelectionRow As New AppearanceObject
        Public ReadOnly Property HorzLine As New AppearanceObject
        Public ReadOnly Property OddRow As New AppearanceObject
        Public ReadOnly Property Preview As New AppearanceObject
        Public ReadOnly Property Row As New AppearanceObject
        Public ReadOnly Property RowSeparator As New AppearanceObject
        Public ReadOnly Property SelectedRow As New AppearanceObject
        Public ReadOnly Property TopNewRow As New AppearanceObject
        Public ReadOnly Property VertLine As New AppearanceObject
    End Class

    Public Class GridView
        Inherits BaseView

        Public ReadOnly Property Columns As New List(Of GridColumn)
        Public ReadOnly Property Appearance As New GridViewAppearances
        Public Property BorderStyle As BorderStyles
        Public ReadOnly Property OptionsCustomization As New GridOptionsCustomization
        Public ReadOnly Property OptionsView As New GridOptionsView
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Columns

    Public Class OptionsColumn
        Public Property AllowEdit As Boolean = True
        Public Property [ReadOnly] As Boolean
        Public Property AllowGroup As DefaultBoolean
        Public Property AllowMerge As DefaultBoolean
        Public Property AllowSort As DefaultBoolean
        Public Property AllowIncrementalSearch As Boolean = True
        Public Property AllowMove As Boolean = True
        Public Property FixedWidth As Boolean
        Public Property ShowInCustomizationForm As Boolean = True
    End Class

    Public Class OptionsColumnFilter
        Public Property AllowAutoFilter As Boolean = True
        Public Property AllowFilter As Boolean = True
        Public Property ImmediateUpdateAutoFilter As Boolean = True
    End Class

    Public Class GridColumn
        Public Property Name As String
        Public Property Caption As String
        Public Property FieldName As String
        Public Property ColumnEdit As RepositoryItem
        Public Property Visible As Boolean
        Public Property VisibleIndex As Integer = -1
        Public Property Width As Integer = 75
        Public ReadOnly Property OptionsColumn As New OptionsColumn
        Public ReadOnly Property OptionsFilter As New OptionsColumnFilter
    End Class

End Namespace
