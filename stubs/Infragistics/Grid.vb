' Stand-in for the Infragistics UltraWinGrid control (not served by any registry): the members
' that excelEngine uses. It binds a DataView, DataTable, DataSet or list, builds a band for each
' level of child relations, and draws the rows in a read-only DataGridView.
Namespace Infragistics.Win.UltraWinGrid

    ''' <summary>
    ''' Each enum carries only the one or two Infragistics members used, and every property or
    ''' argument typed by them is only stored; nothing in this grid acts on the value.
    ''' </summary>
    Public Enum Activation
        NoEdit
    End Enum

    Public Enum AllowRowSummaries
        BasedOnDataType
    End Enum

    Public Enum AutoFitStyle
        ResizeAllColumns
        ExtendLastColumn
    End Enum

    Public Enum CellClickAction
        EditAndSelectText
        RowSelect
    End Enum

    Public Enum ColumnAutoSizeMode
        AllRowsInBand
    End Enum

    Public Enum ColumnSizingArea
        EntireColumn
    End Enum

    Public Enum HeaderClickAction
        SortMulti
    End Enum

    Public Enum RefreshRow
        FireInitializeRow
    End Enum

    Public Enum ScrollBounds
        ScrollToFill
    End Enum

    Public Enum ScrollStyle
        Immediate
    End Enum

    Public Enum SelectType
        [Single]
    End Enum

    Public Enum ShowExpansionIndicator
        CheckOnExpand
    End Enum

    Public Enum ViewStyleBand
        OutlookGroupBy
    End Enum

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
        Public Sub New(ByVal layout As UltraGridLayout)
            Me.Layout = layout
        End Sub
        Public ReadOnly Property Layout As UltraGridLayout
    End Class

    Public Class DoubleClickRowEventArgs
        Inherits EventArgs
        Public Sub New(ByVal row As UltraGridRow)
            Me.Row = row
        End Sub
        Public ReadOnly Property Row As UltraGridRow
    End Class

    Public Class UltraGrid
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents vue As New DataGridView
        Private _dataSource As Object
        Private liste As IList
        Private lignes As RowsCollection
        Private redessinPrevu As Boolean

        Public Event InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs)
        Public Event DoubleClickRow(ByVal sender As Object, ByVal e As DoubleClickRowEventArgs)

        Public Sub New()
            DisplayLayout = New UltraGridLayout(Me)
            DisplayLayout.Bands.Add(New UltraGridBand(Me, 0, New PropertyDescriptorCollection(Nothing), Nothing))
            With vue
                .Dock = DockStyle.Fill
                ' Every cell is read-only here whatever CellActivation says, whereas an
                ' Infragistics grid lets bound cells be edited unless told otherwise.
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .BackgroundColor = SystemColors.Window
            End With
            Controls.Add(vue)
        End Sub

        Public ReadOnly Property DisplayLayout As UltraGridLayout
        Public ReadOnly Property Selected As New SelectedCollection
        ''' <summary>
        ''' ActiveRow is a plain property here: setting it from code does not redraw, scroll to the
        ''' row or raise activation events, unlike Infragistics.
        ''' </summary>
        Public Property ActiveRow As UltraGridRow
        Public Property UseOsThemes As DefaultableBoolean

        ''' <summary>
        ''' A DataSet stands for its first table (an empty one when it has none) and a table for its
        ''' DefaultView, so the view's Sort and RowFilter hold. Setting it rebuilds the bands and raises
        ''' InitializeLayout.
        ''' </summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal valeur As Object)
                If TypeOf liste Is IBindingList Then RemoveHandler DirectCast(liste, IBindingList).ListChanged, AddressOf liste_ListChanged
                _dataSource = valeur
                If TypeOf valeur Is DataSet Then valeur = If(DirectCast(valeur, DataSet).Tables.Count > 0, DirectCast(valeur, DataSet).Tables(0), New DataTable)
                If TypeOf valeur Is DataTable Then valeur = DirectCast(valeur, DataTable).DefaultView
                liste = ListBindingHelper.GetList(valeur)
                If TypeOf liste Is IBindingList Then AddHandler DirectCast(liste, IBindingList).ListChanged, AddressOf liste_ListChanged

                Dim table As DataTable = If(TypeOf liste Is DataView, DirectCast(liste, DataView).Table, Nothing)
                DisplayLayout.Bands.Clear()
                DisplayLayout.Bands.Add(New UltraGridBand(Me, 0, ListBindingHelper.GetListItemProperties(liste), table))
                ' Only the first child relation of each table gets a band, so a table with several
                ' relations shows one chain of levels; Infragistics gives each relation its own
                ' child band.
                While table IsNot Nothing AndAlso table.ChildRelations.Count > 0
                    Dim relation As DataRelation = table.ChildRelations(0)
                    table = relation.ChildTable
                    DisplayLayout.Bands.Add(New UltraGridBand(Me, DisplayLayout.Bands.Count, ListBindingHelper.GetListItemProperties(table.DefaultView), table) With {.Relation = relation})
                End While
                lignes = Nothing
                ActiveRow = Nothing
                Selected.Rows.Clear()
                RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs(DisplayLayout))
                PlanifierRedessin()
            End Set
        End Property

        ''' <summary>
        ''' One row for each item of the bound list, in its order, then sorted by band 0's
        ''' SortedColumns. The rows are kept until the list changes.
        ''' </summary>
        Public ReadOnly Property Rows As RowsCollection
            Get
                If lignes Is Nothing Then
                    Dim items As New List(Of Object)
                    If liste IsNot Nothing Then
                        For Each item As Object In liste
                            items.Add(item)
                        Next
                    End If
                    lignes = DisplayLayout.Bands(0).CreerLignes(items)
                End If
                Return lignes
            End Get
        End Property

        Private Sub liste_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            OublierLignes()
        End Sub

        Friend Sub OublierLignes()
            lignes = Nothing
            PlanifierRedessin()
        End Sub

        ''' <summary>
        ''' A dialog listing band 0's columns with a check box each; unchecking hides the column.
        ''' </summary>
        Public Sub ShowColumnChooser(ByVal titre As String)
            Dim choix As New Form With {.Text = titre, .Size = New Size(260, 320), .FormBorderStyle = FormBorderStyle.SizableToolWindow, .StartPosition = FormStartPosition.CenterParent}
            Dim cases As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
            Dim colonnes As UltraGridColumnsCollection = DisplayLayout.Bands(0).Columns
            For Each colonne As UltraGridColumn In colonnes
                cases.Items.Add(colonne.Header.Caption, Not colonne.Hidden)
            Next
            AddHandler cases.ItemCheck, Sub(s, e) colonnes(e.Index).Hidden = (e.NewValue <> CheckState.Checked)
            choix.Controls.Add(cases)
            choix.Show(FindForm())
        End Sub

        ''' <summary>
        ''' The printer is a device these machines lack: the visible headers and rows are laid out
        ''' on pages and shown in a print preview.
        ''' </summary>
        Public Sub Print()
            Dim affichees As List(Of UltraGridRow) = LignesAffichees()
            Dim position As Integer
            Using document As New Printing.PrintDocument
                AddHandler document.BeginPrint, Sub() position = 0
                AddHandler document.PrintPage,
                    Sub(s, e)
                        Dim hauteur As Integer = Font.Height + 4
                        Dim y As Integer = e.MarginBounds.Top
                        Dim entete As List(Of String) = TextesEntete()
                        Dim largeur As Integer = e.MarginBounds.Width \ entete.Count
                        Using gras As New Font(Font, FontStyle.Bold)
                            If DisplayLayout.Bands(0).ColHeadersVisible Then
                                ecrireLigne(e.Graphics, entete, gras, e.MarginBounds.Left, y, largeur, hauteur)
                                y += hauteur
                            End If
                        End Using
                        While position < affichees.Count AndAlso y + hauteur <= e.MarginBounds.Bottom
                            ecrireLigne(e.Graphics, TextesLigne(affichees(position)), Font, e.MarginBounds.Left, y, largeur, hauteur)
                            position += 1
                            y += hauteur
                        End While
                        e.HasMorePages = position < affichees.Count
                    End Sub
                Using apercu As New PrintPreviewDialog With {.Document = document}
                    apercu.ShowDialog(FindForm())
                End Using
            End Using
        End Sub

        Private Sub ecrireLigne(ByVal g As Graphics, ByVal textes As List(Of String), ByVal police As Font, ByVal x As Integer, ByVal y As Integer, ByVal largeur As Integer, ByVal hauteur As Integer)
            For i As Integer = 0 To textes.Count - 1
                g.DrawString(textes(i), police, Brushes.Black, New RectangleF(x + i * largeur, y, largeur, hauteur))
            Next
        End Sub

#Region "dessin"
        ''' <summary>
        ''' The rows as they are shown: those not Hidden, each followed by the children of its first
        ''' child band when it is Expanded.
        ''' </summary>
        Friend Function LignesAffichees() As List(Of UltraGridRow)
            Dim resultat As New List(Of UltraGridRow)
            ajouterAffichees(Rows, resultat)
            Return resultat
        End Function

        Private Sub ajouterAffichees(ByVal rangees As RowsCollection, ByVal resultat As List(Of UltraGridRow))
            For Each rangee As UltraGridRow In rangees
                If Not rangee.Hidden Then
                    resultat.Add(rangee)
                    If rangee.Expanded AndAlso rangee.ChildBands.Count > 0 Then ajouterAffichees(rangee.ChildBands(0).Rows, resultat)
                End If
            Next
        End Sub

        Private Function colonnesVisibles(ByVal bande As UltraGridBand) As List(Of UltraGridColumn)
            Return bande.Columns.Where(Function(c) Not c.Hidden).ToList()
        End Function

        ''' <summary>
        ''' The first text is the expansion mark, indented by level; then the visible cells.
        ''' </summary>
        Friend Function TextesLigne(ByVal rangee As UltraGridRow) As List(Of String)
            Dim marque As String = ""
            If rangee.ChildBands.Count > 0 AndAlso rangee.ChildBands(0).Rows.Count > 0 Then marque = If(rangee.Expanded, "-", "+")
            Dim textes As New List(Of String) From {New String(" "c, 3 * rangee.Band.Index) & marque}
            For Each colonne As UltraGridColumn In colonnesVisibles(rangee.Band)
                textes.Add(rangee.Cells(colonne.Key).Text)
            Next
            Return textes
        End Function

        Friend Function TextesEntete() As List(Of String)
            Dim textes As New List(Of String) From {""}
            textes.AddRange(colonnesVisibles(DisplayLayout.Bands(0)).Select(Function(c) c.Header.Caption))
            Return textes
        End Function

        Friend Sub PlanifierRedessin()
            If redessinPrevu OrElse Not IsHandleCreated Then Return
            redessinPrevu = True
            BeginInvoke(New MethodInvoker(AddressOf redessiner))
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            PlanifierRedessin()
        End Sub

        Private Sub redessiner()
            redessinPrevu = False
            Dim affichees As List(Of UltraGridRow) = LignesAffichees()
            Dim entete As List(Of String) = TextesEntete()
            Dim visibles As List(Of UltraGridColumn) = colonnesVisibles(DisplayLayout.Bands(0))
            Dim largeurMax As Integer = entete.Count
            For Each bande As UltraGridBand In DisplayLayout.Bands
                largeurMax = Math.Max(largeurMax, colonnesVisibles(bande).Count + 1)
            Next
            vue.Rows.Clear()
            vue.Columns.Clear()
            For i As Integer = 0 To largeurMax - 1
                ' Headers are set not sortable, so clicking one never sorts, whereas
                ' HeaderClickAction.SortMulti makes Infragistics sort on header clicks.
                Dim colonne As New DataGridViewTextBoxColumn With {.HeaderText = If(i < entete.Count, entete(i), ""), .SortMode = DataGridViewColumnSortMode.NotSortable}
                If i = 0 Then
                    colonne.Width = 20 + 12 * (DisplayLayout.Bands.Count - 1)
                    colonne.Visible = DisplayLayout.Bands.Count > 1
                ElseIf i <= visibles.Count Then
                    colonne.Tag = visibles(i - 1)
                    If visibles(i - 1).Width > 0 Then colonne.Width = visibles(i - 1).Width
                End If
                vue.Columns.Add(colonne)
            Next
            vue.ColumnHeadersVisible = DisplayLayout.Bands(0).ColHeadersVisible
            For Each rangee As UltraGridRow In affichees
                Dim index As Integer = vue.Rows.Add(TextesLigne(rangee).ToArray())
                vue.Rows(index).Tag = rangee
                ' Only a row's own Appearance.BackColor reaches the display; the Appearance
                ' objects under DisplayLayout, Override and GroupByBox are never applied, unlike
                ' Infragistics.
                If Not rangee.Appearance.BackColor.IsEmpty Then vue.Rows(index).DefaultCellStyle.BackColor = rangee.Appearance.BackColor
            Next
            vue.ClearSelection()
            For Each ligneVue As DataGridViewRow In vue.Rows
                If Selected.Rows.Contains(ligneVue.Tag) Then ligneVue.Selected = True
            Next
        End Sub

        Private Sub vue_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles vue.CellClick
            If e.RowIndex < 0 Then Return
            Dim rangee As UltraGridRow = vue.Rows(e.RowIndex).Tag
            activer(rangee)
            If e.ColumnIndex = 0 AndAlso rangee.ChildBands.Count > 0 Then
                rangee.Expanded = Not rangee.Expanded
                PlanifierRedessin()
            End If
        End Sub

        Private Sub vue_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles vue.CellDoubleClick
            If e.RowIndex < 0 Then Return
            Dim rangee As UltraGridRow = vue.Rows(e.RowIndex).Tag
            activer(rangee)
            RaiseEvent DoubleClickRow(Me, New DoubleClickRowEventArgs(rangee))
        End Sub

        Private Sub activer(ByVal rangee As UltraGridRow)
            ActiveRow = rangee
            rangee.Selected = True
        End Sub

        Private Sub vue_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles vue.KeyPress
            OnKeyPress(e)
        End Sub

        Private Sub vue_ColumnWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles vue.ColumnWidthChanged
            If TypeOf e.Column.Tag Is UltraGridColumn Then DirectCast(e.Column.Tag, UltraGridColumn).Width = e.Column.Width
        End Sub

        Protected Overrides Sub OnContextMenuStripChanged(ByVal e As EventArgs)
            MyBase.OnContextMenuStripChanged(e)
            vue.ContextMenuStrip = ContextMenuStrip
        End Sub
#End Region

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SelectedCollection
        Public ReadOnly Property Rows As New SelectedRowsCollection
    End Class

    Public Class SelectedRowsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraGridRow)
    End Class

    Public Class UltraGridLayout
        Private ReadOnly grille As UltraGrid

        Friend Sub New(ByVal grille As UltraGrid)
            Me.grille = grille
        End Sub

        Public ReadOnly Property Bands As New BandsCollection
        ''' <summary>
        ''' GroupByBox, Override and the settings below are only kept: none of them changes the
        ''' drawing, so no group-by box, row filter, summaries, auto-fit or scroll regions appear as
        ''' they would in Infragistics.
        ''' </summary>
        Public ReadOnly Property GroupByBox As New GroupByBox
        Public ReadOnly Property Override As New UltraGridOverride
        Public Property Appearance As New Appearance
        Public Property AutoFitStyle As AutoFitStyle
        Public Property BorderStyle As UIElementBorderStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle
        Public Property ViewStyleBand As ViewStyleBand

        ''' <summary>
        ''' Writes each band's column keys with Hidden and Width.
        ''' </summary>
        Public Sub SaveAsXml(ByVal chemin As String)
            ' Unlike Infragistics, which saves the whole layout, only each column's Hidden and
            ' Width are written, under this file's own element names, so sort order and
            ' appearances are not kept.
            Dim document As XElement = <layout>
                                           <%= From b In Bands Select
                                               <band index=<%= b.Index %>>
                                                   <%= From c In b.Columns Select <column key=<%= c.Key %> hidden=<%= c.Hidden %> width=<%= c.Width %>/> %>
                                               </band> %>
                                       </layout>
            document.Save(chemin)
        End Sub

        ''' <summary>
        ''' Applies the saved Hidden and Width to the columns of the same band and key.
        ''' </summary>
        Public Sub LoadFromXml(ByVal chemin As String)
            For Each b As XElement In XElement.Load(chemin).<band>
                If CInt(b.@index) >= Bands.Count Then Continue For
                Dim colonnes As UltraGridColumnsCollection = Bands(CInt(b.@index)).Columns
                For Each c As XElement In b.<column>
                    If colonnes.Contains(c.@key) Then
                        colonnes(c.@key).Hidden = CBool(c.@hidden)
                        colonnes(c.@key).Width = CInt(c.@width)
                    End If
                Next
            Next
            grille.PlanifierRedessin()
        End Sub
    End Class

    Public Class GroupByBox
        Public Property Appearance As New Appearance
        Public Property BandLabelAppearance As New Appearance
        Public Property PromptAppearance As New Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Property Prompt As String
    End Class

    Public Class UltraGridOverride
        Public Property ActiveCellAppearance As New Appearance
        Public Property ActiveRowAppearance As New Appearance
        Public Property CardAreaAppearance As New Appearance
        Public Property CellAppearance As New Appearance
        Public Property GroupByRowAppearance As New Appearance
        Public Property HeaderAppearance As New Appearance
        Public Property RowAppearance As New Appearance
        Public Property TemplateAddRowAppearance As New Appearance
        Public Property AllowRowFiltering As DefaultableBoolean
        Public Property AllowRowSummaries As AllowRowSummaries
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CellClickAction As CellClickAction
        Public Property CellPadding As Integer
        Public Property ColumnAutoSizeMode As ColumnAutoSizeMode
        Public Property ColumnSizingArea As ColumnSizingArea
        Public Property ExpansionIndicator As ShowExpansionIndicator
        Public Property HeaderClickAction As HeaderClickAction
        Public Property HeaderStyle As HeaderStyle
        Public Property RowSelectors As DefaultableBoolean
        Public Property SelectTypeRow As SelectType
    End Class

    Public Class BandsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraGridBand)
    End Class

    Public Class UltraGridBand
        Private ReadOnly grille As UltraGrid

        ''' <summary>
        ''' One column for each property of the band's items, relations to child tables left out.
        ''' </summary>
        Friend Sub New(ByVal grille As UltraGrid, ByVal index As Integer, ByVal proprietes As PropertyDescriptorCollection, ByVal table As DataTable)
            Me.grille = grille
            Me.Index = index
            SortedColumns = New SortedColumnsCollection(grille)
            For Each propriete As PropertyDescriptor In proprietes
                ' Properties that are lists are dropped and, for items that are not DataRowView,
                ' never become child bands, whereas Infragistics shows such list properties as
                ' child bands.
                If GetType(IBindingList).IsAssignableFrom(propriete.PropertyType) Then Continue For
                Dim titre As String = If(table IsNot Nothing AndAlso table.Columns.Contains(propriete.Name), table.Columns(propriete.Name).Caption, propriete.DisplayName)
                Columns.Add(New UltraGridColumn(grille, Me, propriete, titre))
            Next
        End Sub

        Public ReadOnly Property Index As Integer
        Public ReadOnly Property Columns As New UltraGridColumnsCollection
        Public ReadOnly Property SortedColumns As SortedColumnsCollection
        Public Property ColHeadersVisible As Boolean = True
        Friend Property Relation As DataRelation

        Friend Function CreerLignes(ByVal items As IEnumerable(Of Object)) As RowsCollection
            Dim rangees As IEnumerable(Of UltraGridRow) = items.Select(Function(item) New UltraGridRow(grille, Me, item)).ToList()
            Dim ordre As IOrderedEnumerable(Of UltraGridRow) = Nothing
            For Each tri As KeyValuePair(Of UltraGridColumn, Boolean) In SortedColumns.Tris
                Dim cle As String = tri.Key.Key
                Dim valeur As Func(Of UltraGridRow, Object) = Function(r) r.Cells(cle).Value
                If ordre Is Nothing Then
                    ordre = If(tri.Value, rangees.OrderByDescending(valeur, comparateur), rangees.OrderBy(valeur, comparateur))
                Else
                    ordre = If(tri.Value, ordre.ThenByDescending(valeur, comparateur), ordre.ThenBy(valeur, comparateur))
                End If
            Next
            Return New RowsCollection(grille, If(ordre, rangees).ToList())
        End Function

        ''' <summary>
        ''' Empty values (Nothing, DBNull) come first; other values compare as their type does.
        ''' </summary>
        Private Shared ReadOnly comparateur As IComparer(Of Object) = Comparer(Of Object).Create(
            Function(a, b)
                Dim aVide As Boolean = a Is Nothing OrElse IsDBNull(a)
                Dim bVide As Boolean = b Is Nothing OrElse IsDBNull(b)
                If aVide OrElse bVide Then Return CInt(aVide) - CInt(bVide)
                Return Comparer.Default.Compare(a, b)
            End Function)
    End Class

    Public Class UltraGridColumnsCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, UltraGridColumn)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Protected Overrides Function GetKeyForItem(ByVal colonne As UltraGridColumn) As String
            Return colonne.Key
        End Function
    End Class

    Public Class SortedColumnsCollection
        Private ReadOnly grille As UltraGrid
        Friend ReadOnly Tris As New List(Of KeyValuePair(Of UltraGridColumn, Boolean))

        Friend Sub New(ByVal grille As UltraGrid)
            Me.grille = grille
        End Sub

        ''' <summary>
        ''' Sorts the band's rows by this column after those added before.
        ''' </summary>
        Public Sub Add(ByVal colonne As UltraGridColumn, ByVal descending As Boolean, ByVal groupBy As Boolean)
            ' The groupBy argument is ignored: a column added with groupBy True is only sorted on,
            ' while Infragistics would also group the rows by it.
            Tris.Add(New KeyValuePair(Of UltraGridColumn, Boolean)(colonne, descending))
            grille.OublierLignes()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Tris.Count
            End Get
        End Property
    End Class

    Public Class ColumnHeader
        Public Property Caption As String
    End Class

    Public Class UltraGridColumn
        Private ReadOnly grille As UltraGrid
        Private _hidden As Boolean
        Friend ReadOnly Propriete As PropertyDescriptor

        Friend Sub New(ByVal grille As UltraGrid, ByVal bande As UltraGridBand, ByVal propriete As PropertyDescriptor, ByVal titre As String)
            Me.grille = grille
            Band = bande
            Me.Propriete = propriete
            Key = propriete.Name
            Header.Caption = titre
        End Sub

        Public ReadOnly Property Key As String
        Public ReadOnly Property Band As UltraGridBand
        Public ReadOnly Property Header As New ColumnHeader
        Public Property CellActivation As Activation
        Public Property Width As Integer
        ''' <summary>
        ''' ValueList is never assigned, so it is always Nothing and no cell maps its value to a
        ''' display text as an Infragistics value list would.
        ''' </summary>
        Public ReadOnly Property ValueList As Object

        Public Property Hidden As Boolean
            Get
                Return _hidden
            End Get
            Set(ByVal valeur As Boolean)
                _hidden = valeur
                grille.PlanifierRedessin()
            End Set
        End Property
    End Class

    Public Class RowsCollection
        Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of UltraGridRow)

        Private ReadOnly grille As UltraGrid

        Friend Sub New(ByVal grille As UltraGrid, ByVal rangees As IList(Of UltraGridRow))
            MyBase.New(rangees)
            Me.grille = grille
        End Sub

        ''' <summary>
        ''' The action is ignored: rows are only redrawn, and no InitializeRow event is raised as
        ''' RefreshRow.FireInitializeRow asks of Infragistics, since this grid has no such event.
        ''' </summary>
        Public Sub Refresh(ByVal action As RefreshRow)
            grille.PlanifierRedessin()
        End Sub

        Public Sub ExpandAll(ByVal recursive As Boolean)
            deplier(True, recursive)
        End Sub

        Public Sub CollapseAll(ByVal recursive As Boolean)
            deplier(False, recursive)
        End Sub

        Private Sub deplier(ByVal ouvrir As Boolean, ByVal recursive As Boolean)
            For Each rangee As UltraGridRow In Me
                rangee.Expanded = ouvrir
                If recursive AndAlso rangee.ChildBands.Count > 0 Then rangee.ChildBands(0).Rows.deplier(ouvrir, True)
            Next
            grille.PlanifierRedessin()
        End Sub
    End Class

    Public Class UltraGridRow
        Private ReadOnly grille As UltraGrid
        Private _hidden As Boolean
        Private _childBands As List(Of UltraGridChildBand)
        Private _cells As CellsCollection

        Friend Sub New(ByVal grille As UltraGrid, ByVal bande As UltraGridBand, ByVal item As Object)
            Me.grille = grille
            Band = bande
            ListObject = item
        End Sub

        Public ReadOnly Property Band As UltraGridBand
        Public ReadOnly Property ListObject As Object
        Public ReadOnly Property Appearance As New Appearance
        Public Property Expanded As Boolean

        Public ReadOnly Property Cells As CellsCollection
            Get
                If _cells Is Nothing Then
                    _cells = New CellsCollection
                    For Each colonne As UltraGridColumn In Band.Columns
                        _cells.Add(New UltraGridCell(Me, colonne))
                    Next
                End If
                Return _cells
            End Get
        End Property

        Public Property Hidden As Boolean
            Get
                Return _hidden
            End Get
            Set(ByVal valeur As Boolean)
                _hidden = valeur
                grille.PlanifierRedessin()
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return grille.Selected.Rows.Contains(Me)
            End Get
            Set(ByVal valeur As Boolean)
                If valeur Then grille.Selected.Rows.Clear()
                If valeur Then grille.Selected.Rows.Add(Me) Else grille.Selected.Rows.Remove(Me)
                grille.PlanifierRedessin()
            End Set
        End Property

        ''' <summary>
        ''' The band of the next level, holding the rows related to this one.
        ''' </summary>
        Public ReadOnly Property ChildBands As List(Of UltraGridChildBand)
            Get
                If _childBands Is Nothing Then
                    _childBands = New List(Of UltraGridChildBand)
                    Dim bandes As BandsCollection = grille.DisplayLayout.Bands
                    If Band.Index + 1 < bandes.Count AndAlso TypeOf ListObject Is DataRowView Then
                        Dim enfant As UltraGridBand = bandes(Band.Index + 1)
                        Dim items As DataView = DirectCast(ListObject, DataRowView).CreateChildView(enfant.Relation)
                        _childBands.Add(New UltraGridChildBand(enfant.CreerLignes(items.Cast(Of Object)())))
                    End If
                End If
                Return _childBands
            End Get
        End Property
    End Class

    Public Class UltraGridChildBand
        Friend Sub New(ByVal rangees As RowsCollection)
            Rows = rangees
        End Sub
        Public ReadOnly Property Rows As RowsCollection
    End Class

    Public Class CellsCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, UltraGridCell)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Protected Overrides Function GetKeyForItem(ByVal cellule As UltraGridCell) As String
            Return cellule.Column.Key
        End Function
    End Class

    Public Class UltraGridCell
        Private ReadOnly rangee As UltraGridRow

        Friend Sub New(ByVal rangee As UltraGridRow, ByVal colonne As UltraGridColumn)
            Me.rangee = rangee
            Column = colonne
        End Sub

        Public ReadOnly Property Column As UltraGridColumn

        ''' <summary>
        ''' Value has no setter here, unlike Infragistics, where writing a cell's Value updates the
        ''' bound row.
        ''' </summary>
        Public ReadOnly Property Value As Object
            Get
                Return Column.Propriete.GetValue(rangee.ListObject)
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                ' Text is the plain Convert.ToString of Value, with no column format or mask
                ' applied as Infragistics does.
                Return Convert.ToString(Value)
            End Get
        End Property
    End Class

End Namespace
