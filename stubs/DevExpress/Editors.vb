' Stand-in for the DevExpress WinForms editors, which can't be had here: each control is the
' nearest System.Windows.Forms control, with the members that BufferAnalyst's designer files and
' code set. What only styles a control is kept as a plain property.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseBorderColor As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseFont As Boolean
    End Class

    Public Class AppearanceObject
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property BorderColor As Color
        Public Property ForeColor As Color
        Public Property Font As Font
        Public ReadOnly Property Options As New AppearanceOptions
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Controls

    Public Enum BorderStyles
        [Default]
        NoBorder
        Office2003
    End Enum

    Public Enum ButtonPredefines
        Combo
    End Enum

    Public Class EditorButton
        Public Sub New(ByVal kind As ButtonPredefines)
            Me.Kind = kind
        End Sub

        Public ReadOnly Property Kind As ButtonPredefines
    End Class

    Public Class RadioGroupItem
        Public Sub New()
        End Sub

        Public Sub New(ByVal value As Object, ByVal description As String)
            Me.Value = value
            Me.Description = description
        End Sub

        Public Property Value As Object
        Public Property Description As String
    End Class

    ''' <summary>The items of a radio group; the group rebuilds its buttons when they change.</summary>
    Public Class RadioGroupItemCollection
        Inherits ObjectModel.Collection(Of RadioGroupItem)

        Friend Event Changed As EventHandler

        Public Sub AddRange(ByVal items() As RadioGroupItem)
            For Each radioItem In items
                Add(radioItem)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As RadioGroupItem)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

    Public Class RepositoryItem
        Implements ISupportInitialize

        Public Property Name As String
        Public Property AutoHeight As Boolean = True

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem

        Friend Owner As Control

        ''' <summary>The text of the check box that owns these properties.</summary>
        Public Property Caption As String
            Get
                ' Only a CheckEdit sets Owner, so Caption on a RepositoryItemCheckEdit made on its
                ' own throws NullReferenceException here; DevExpress keeps the caption in the item
                ' itself.
                Return Owner.Text
            End Get
            Set(ByVal value As String)
                Owner.Text = value
            End Set
        End Property
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItem

        Public ReadOnly Property Buttons As New List(Of EditorButton)
        Public ReadOnly Property Items As New List(Of Object)
    End Class

    Public Class RepositoryItemRadioGroup
        Inherits RepositoryItem

        Public ReadOnly Property Items As New RadioGroupItemCollection
        Public ReadOnly Property Appearance As New Utils.AppearanceObject
        Public Property BorderStyle As BorderStyles
    End Class

End Namespace

Namespace DevExpress.XtraEditors

    Public Class XtraForm
        Inherits Form
    End Class

    Public Class XtraUserControl
        Inherits UserControl
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize

        Public Shadows Property BorderStyle As BorderStyles

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class GroupControl
        Inherits GroupBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SimpleButton
        Inherits Button
    End Class

    Public Class TextEdit
        Inherits TextBox

        Public ReadOnly Property Properties As New RepositoryItemTextEdit

        ''' <summary>The text in the box.</summary>
        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(ByVal value As Object)
                ' CStr turns a number into text and Nothing into an empty string, so EditValue
                ' reads back as a String rather than the object that was set, as it would in
                ' DevExpress.
                Text = CStr(value)
            End Set
        End Property
    End Class

    Public Class CheckEdit
        Inherits CheckBox

        Public ReadOnly Property Properties As New RepositoryItemCheckEdit With {.Owner = Me}
    End Class

    ''' <summary>A radio button for each of Properties.Items, side by side. EditValue is the
    ''' picked item's Value.</summary>
    Public Class RadioGroup
        Inherits Panel

        Private m_index As Integer = -1
        Private m_rebuilding As Boolean

        Public ReadOnly Property Properties As New RepositoryItemRadioGroup
        ''' <summary>
        ''' EditValue is a plain property here, so setting it from code checks no button and raises
        ''' no SelectedIndexChanged until the items are rebuilt; in DevExpress, setting EditValue
        ''' picks the matching item at once.
        ''' </summary>
        Public Property EditValue As Object

        ''' <summary>Raised when the user or the code picks another item.</summary>
        Public Event SelectedIndexChanged As EventHandler

        Public Sub New()
            AddHandler Properties.Items.Changed, AddressOf RebuildButtons
        End Sub

        Public Property SelectedIndex As Integer
            Get
                Return m_index
            End Get
            Set(ByVal value As Integer)
                CType(Controls(value), RadioButton).Checked = True
            End Set
        End Property

        ''' <summary>The first item whose Value equals EditValue, or -1.</summary>
        Private Function EditValueIndex() As Integer
            Return Properties.Items.ToList().FindIndex(Function(radioItem) Equals(radioItem.Value, EditValue))
        End Function

        ''' <summary>Picks the first item whose Value equals EditValue, and raises nothing.</summary>
        Private Sub RebuildButtons(ByVal sender As Object, ByVal e As EventArgs)
            m_rebuilding = True
            Controls.Clear()
            m_index = -1
            For Each radioItem In Properties.Items
                Dim button As New RadioButton With {.Text = radioItem.Description}
                AddHandler button.CheckedChanged, AddressOf ButtonCheckedChanged
                Controls.Add(button)
            Next
            Dim picked As Integer = EditValueIndex()
            If picked >= 0 Then SelectedIndex = picked
            m_rebuilding = False
        End Sub

        ''' <summary>A picked button sets EditValue; as in DevExpress, the item that then shows as
        ''' picked is the first whose Value equals it.</summary>
        Private Sub ButtonCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Not CType(sender, RadioButton).Checked Then Return
            Dim clicked As Integer = Controls.IndexOf(CType(sender, Control))
            EditValue = Properties.Items(clicked).Value
            Dim picked As Integer = EditValueIndex()
            If picked <> clicked Then
                SelectedIndex = picked
                Return
            End If
            m_index = picked
            If Not m_rebuilding Then RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            For i As Integer = 0 To Controls.Count - 1
                Controls(i).SetBounds(i * Width \ Controls.Count, 0, Width \ Controls.Count, Height)
            Next
        End Sub
    End Class

End Namespace
