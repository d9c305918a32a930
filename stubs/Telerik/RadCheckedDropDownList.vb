' Stand-in for Telerik's RadCheckedDropDownList (Telerik.WinControls.UI), which is not served
' here: a box showing the ticked items, and a drop-down list of the items with a tick each (with
' "(Todos)" on top when ShowCheckAllItems), filtered by what is typed above the list when
' AutoCompleteMode is on (the element's AutoCompleteSuggest decides what matches). Only the
' members that FrmConvenio and its helpers use.
Imports System.Windows.Forms

Namespace Telerik.WinControls.UI

    Public Enum SizingMode
        UpDownAndRightBottom
    End Enum

    Public Enum SuggestMode
        StartsWith
        Contains
    End Enum

    ''' <summary>Decides which items a typed text suggests: those starting with it, or containing it.</summary>
    Public Class AutoCompleteSuggestHelper
        Public ReadOnly Property Owner As RadDropDownListElement
        Public Property SuggestMode As SuggestMode = SuggestMode.StartsWith

        Public Sub New(owner As RadDropDownListElement)
            Me.Owner = owner
        End Sub

        ''' <summary>True if the item's text is suggested for what was typed (case ignored).</summary>
        Public Overridable Function Coincide(textoItem As String, escrito As String) As Boolean
            If SuggestMode = SuggestMode.Contains Then Return textoItem.IndexOf(escrito, StringComparison.CurrentCultureIgnoreCase) >= 0
            Return textoItem.StartsWith(escrito, StringComparison.CurrentCultureIgnoreCase)
        End Function
    End Class

    ''' <summary>The drop-down part: its height, width and the suggestion rule.</summary>
    Public Class RadDropDownListElement
        Public Property AutoCompleteSuggest As AutoCompleteSuggestHelper
        Public Property DropDownHeight As Integer = 106
        Public Property DropDownWidth As Integer
    End Class

    ''' <summary>An item: the text shown (DisplayMember), its Value (ValueMember) and its tick.</summary>
    Public Class RadCheckedListDataItem
        Public Property Text As String
        Public Property Value As Object
        Public Property DataBoundItem As Object
        Public Property Checked As Boolean

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class RadCheckedDropDownList
        Inherits UserControl

        Private ReadOnly txtMarcados As New TextBox With {.ReadOnly = True, .Dock = DockStyle.Fill, .BackColor = Drawing.SystemColors.Window}
        Private WithEvents btnDesplegar As New Button With {.Dock = DockStyle.Right, .Width = 18}
        Private WithEvents txtFiltro As New TextBox With {.Dock = DockStyle.Top}
        Private WithEvents chkTodos As New CheckBox With {.Text = "(Todos)", .Dock = DockStyle.Top}
        Private WithEvents lstItems As New CheckedListBox With {.CheckOnClick = True, .Dock = DockStyle.Fill, .IntegralHeight = False}
        Private ReadOnly pnlLista As New Panel
        Private WithEvents desplegable As New ToolStripDropDown With {.AutoSize = False, .Padding = Padding.Empty}
        Private cargando As Boolean

        Public ReadOnly Property DropDownListElement As New RadDropDownListElement
        Public ReadOnly Property Items As New List(Of RadCheckedListDataItem)
        Public Property DisplayMember As String = ""
        Public Property ValueMember As String = ""
        Public Property DropDownSizingMode As SizingMode
        Public Property ShowCheckAllItems As Boolean
        Public Property AutoCompleteMode As AutoCompleteMode

        Public Sub New()
            Height = 21
            Controls.Add(txtMarcados)
            Controls.Add(btnDesplegar)
            pnlLista.Controls.Add(lstItems)
            pnlLista.Controls.Add(chkTodos)
            pnlLista.Controls.Add(txtFiltro)
            desplegable.Items.Add(New ToolStripControlHost(pnlLista) With {.AutoSize = False, .Margin = Padding.Empty, .Padding = Padding.Empty})
        End Sub

        Public Property FormattingEnabled As Boolean
            Get
                Return lstItems.FormattingEnabled
            End Get
            Set(value As Boolean)
                lstItems.FormattingEnabled = value
            End Set
        End Property

        Private _DataSource As Object
        ''' <summary>The items, one per element of the list, read through DisplayMember and ValueMember.</summary>
        Public Property DataSource As Object
            Get
                Return _DataSource
            End Get
            Set(value As Object)
                _DataSource = value
                Items.Clear()
                For Each o In If(TryCast(value, IEnumerable), New Object() {})
                    Items.Add(New RadCheckedListDataItem With {.DataBoundItem = o, .Text = CStr(Leer(o, DisplayMember)), .Value = Leer(o, ValueMember)})
                Next
                MostrarMarcados()
            End Set
        End Property

        Private Shared Function Leer(o As Object, miembro As String) As Object
            If String.IsNullOrEmpty(miembro) Then Return o
            Return o.GetType.GetProperty(miembro).GetValue(o, Nothing)
        End Function

        Public ReadOnly Property CheckedItems As List(Of RadCheckedListDataItem)
            Get
                Return Items.FindAll(Function(i) i.Checked)
            End Get
        End Property

        ''' <summary>Shows the ticked items' texts in the box (call it after changing Checked).</summary>
        Public Sub MostrarMarcados()
            txtMarcados.Text = String.Join("; ", CheckedItems.Select(Function(i) i.Text))
        End Sub

        Private Sub btnDesplegar_Click(sender As Object, e As EventArgs) Handles btnDesplegar.Click
            ShowDropDown()
        End Sub

        Private Sub btnDesplegar_Paint(sender As Object, e As PaintEventArgs) Handles btnDesplegar.Paint
            ControlPaint.DrawComboButton(e.Graphics, btnDesplegar.ClientRectangle, ButtonState.Normal)
        End Sub

        ''' <summary>Opens the list under the box, filter empty, each item with its tick.</summary>
        Public Sub ShowDropDown()
            txtFiltro.Visible = AutoCompleteMode <> AutoCompleteMode.None AndAlso DropDownListElement.AutoCompleteSuggest IsNot Nothing
            txtFiltro.Text = ""
            chkTodos.Visible = ShowCheckAllItems
            pnlLista.Font = Font
            Llenar()
            Dim tam As New Drawing.Size(Math.Max(Width, DropDownListElement.DropDownWidth), DropDownListElement.DropDownHeight)
            pnlLista.Size = tam
            desplegable.Items(0).Size = tam
            desplegable.Size = tam
            desplegable.Show(Me, New Drawing.Point(0, Height))
            If txtFiltro.Visible Then txtFiltro.Focus()
        End Sub

        Private Sub Llenar()
            cargando = True
            lstItems.Items.Clear()
            For Each i In Items.Where(Function(x) txtFiltro.Text = "" OrElse Not txtFiltro.Visible OrElse DropDownListElement.AutoCompleteSuggest.Coincide(x.Text, txtFiltro.Text))
                lstItems.Items.Add(i, i.Checked)
            Next
            chkTodos.Checked = Items.Count > 0 AndAlso Items.All(Function(x) x.Checked)
            cargando = False
        End Sub

        Private Sub txtFiltro_TextChanged(sender As Object, e As EventArgs) Handles txtFiltro.TextChanged
            Llenar()
        End Sub

        Private Sub lstItems_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstItems.ItemCheck
            If cargando Then Return
            CType(lstItems.Items(e.Index), RadCheckedListDataItem).Checked = (e.NewValue = CheckState.Checked)
            cargando = True
            chkTodos.Checked = Items.All(Function(x) x.Checked)
            cargando = False
            MostrarMarcados()
        End Sub

        Private Sub chkTodos_CheckedChanged(sender As Object, e As EventArgs) Handles chkTodos.CheckedChanged
            If cargando Then Return
            Items.ForEach(Sub(x) x.Checked = chkTodos.Checked)
            Llenar()
            MostrarMarcados()
        End Sub

    End Class

End Namespace
