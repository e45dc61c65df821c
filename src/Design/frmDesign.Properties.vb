' Fills the designer's two-column property grid, F4Grid, with the settings of a selected Table
' control and defines how that grid looks. ShowTableProperties writes each setting into the shared
' _f4Table through UpdateRowValue as a stored value plus a display caption. It then picks a
' RowFilter from the control type kept in the Table's Tag and binds the table's DefaultView to
' F4Grid. InitializeGridStyle builds the grid's table style: a read-only key column and an
' editable value column. It hands that column's editing TextBox to F4TextBox for other code to
' use.
Imports BillControls

Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refreshes every property row for t and then narrows what the grid shows. Each UpdateRowValue
    ''' call names a group (BaseInfo, RowInfo, ColInfo or RowColInfo), a key, the raw value and the
    ''' caption the user sees, plus a Boolean. Across the cases, rows passed True usually get a
    ''' readable caption from GetAlignText or BoolToYesNo, while rows passed False mostly keep the
    ''' raw value. Any exception, including one thrown partway through, is caught and shown. Values
    ''' already written to _f4Table before the failure stay there.
    ''' </summary>
    Private Sub ShowTableProperties(ByVal t As Table)
        Try
            ' Resets the row index before the grid is rebuilt, so an index from the previous
            ' selection is not reused against the new row set.
            _currentRow = -1
            ' Hides the helper editors, which may still be showing from editing the previously
            ' selected control.
            F4Button.Visible = False
            F4ComboBox.Visible = False
            Call UpdateRowValue("BaseInfo", "S_Class", t.TableID, t.TableCaption, True)
            ' The caption is not the raw TabIndex. VB's / operator divides as floating point, so
            ' TabIndex 21 shows (21 - 3) / 9 = 2, and TabIndex 22 shows 19 / 9, about 2.11.
            Call UpdateRowValue("BaseInfo", "FTabIndex", t.TabIndex, (t.TabIndex - 3) / 9, True)
            Call UpdateRowValue("BaseInfo", "FTransparency", t.Transparency, t.Transparency, True)
            Call UpdateRowValue("BaseInfo", "FAllowEdit", t.AllowEdit, BillLayoutSerializer.BoolToYesNo(t.AllowEdit), True)
            Call UpdateRowValue("BaseInfo", "FIsPrint", t.IsPrint, BillLayoutSerializer.BoolToYesNo(t.IsPrint), True)
            Call UpdateRowValue("BaseInfo", "FIsLock", t.IsLock, BillLayoutSerializer.BoolToYesNo(t.IsLock), True)
            ' A local constant with the same text as the literal group name used in the calls
            ' above, so these four rows land in the same BaseInfo group.
            Const baseInfoType As String = "BaseInfo"
            ' Position and size are stored in pixels and captioned in centimetres at the current
            ' Scale. CShort rounds Scale to a whole number and throws OverflowException outside
            ' the Short range, and that exception ends in the Catch.
            Call UpdateRowValue(baseInfoType, "FLeft", t.Left, AppHelpers.PixelsToCentimeters(t.Left, CShort(Scale)), True)
            Call UpdateRowValue(baseInfoType, "FTop", t.Top, AppHelpers.PixelsToCentimeters(t.Top, CShort(Scale)), True)
            Call UpdateRowValue(baseInfoType, "FWidth", t.Width, AppHelpers.PixelsToCentimeters(t.Width, CShort(Scale)), True)
            Call UpdateRowValue(baseInfoType, "FHeight", t.Height, AppHelpers.PixelsToCentimeters(t.Height, CShort(Scale)), True)
            Dim tagTable As Hashtable, controlType As String

            '选控件
            ' The Tag must be a Hashtable. Any other type makes CType throw InvalidCastException.
            ' A Tag of Nothing makes the lookup below throw. Both are caught and shown, and the
            ' grid keeps its previous view.
            tagTable = CType(t.Tag, Hashtable)
            ' If the Hashtable has no ControlType entry, the result matches none of the named
            ' cases below, and the Case Else branch runs.
            controlType = CStr(tagTable("ControlType"))

            ' Each branch reads only the row and column entries at index 1 as the values shown for
            ' the whole table. If either collection has no entry at that index, Item throws and
            ' the Catch reports it.
            Select Case controlType
                Case "RowsBox"
                    Call UpdateRowValue("BaseInfo", "FRowCount", t.TableRows.Count, t.TableRows.Count, True)
                    Call UpdateRowValue("BaseInfo", "FColCount", t.TableCols.Count, t.TableCols.Count, False)
                    ' For this type the field binding is taken from the row entry, unlike
                    ' PayPassword and Case Else, which take it from the column entry.
                    Call UpdateRowValue("RowColInfo", "S_ClassField", t.TableRows.Item(1).FieldID, t.TableRows.Item(1).FieldCaption, False)
                    Call UpdateRowValue("RowInfo", "FAlignV", t.TableRows.Item(1).AlignV, t.TableRows.Item(1).AlignV, False)
                    Call UpdateRowValue("RowInfo", "FSplitRow", t.TableRows.Item(1).SplitRow, t.TableRows.Item(1).SplitRow, False)
                    ' FSplitCol appears under both ColInfo and RowColInfo. The group argument
                    ' keeps them as separate rows, each with its own Boolean.
                    Call UpdateRowValue("ColInfo", "FSplitCol", t.TableCols.Item(1).SplitCol, t.TableCols.Item(1).SplitCol, True)
                    Call UpdateRowValue("ColInfo", "FAlignH", t.TableCols.Item(1).AlignH, BillLayoutSerializer.GetAlignText(t.TableCols.Item(1).AlignH, "H"), True)
                    Call UpdateRowValue("RowColInfo", "FFormat", t.TableCols.Item(1).Format, t.TableCols.Item(1).Format, True)
                    Call UpdateRowValue("RowColInfo", "FPara", t.TableCols.Item(1).Para, t.TableCols.Item(1).Para, False)
                    Call UpdateRowValue("RowColInfo", "FPre", t.TableCols.Item(1).Pre, t.TableCols.Item(1).Pre, False)
                    Call UpdateRowValue("RowColInfo", "FSuf", t.TableCols.Item(1).Suf, t.TableCols.Item(1).Suf, False)
                    Call UpdateRowValue("RowColInfo", "FSplitCol", t.TableCols.Item(1).SplitCol, t.TableCols.Item(1).SplitCol, False)
                    Call UpdateRowValue("RowColInfo", "FFontName", t.TableCols.Item(1).FontName, t.TableCols.Item(1).FontName, False)
                    Call UpdateRowValue("RowColInfo", "FFontSize", t.TableCols.Item(1).FontSize, t.TableCols.Item(1).FontSize, False)
                    Call UpdateRowValue("RowColInfo", "FFontUnderline", t.TableCols.Item(1).FontUnderline, t.TableCols.Item(1).FontUnderline, False)
                    Call UpdateRowValue("RowColInfo", "FFontStrikethrough", t.TableCols.Item(1).FontStrikethrough, t.TableCols.Item(1).FontStrikethrough, False)
                    Call UpdateRowValue("RowColInfo", "FFontBold", t.TableCols.Item(1).FontBold, t.TableCols.Item(1).FontBold, False)
                    ' Colours are stored as their 32-bit ARGB integer. For example, Color.Red
                    ' gives &HFFFF0000, which is -65536, so the value and the caption are the same
                    ' number.
                    Call UpdateRowValue("RowColInfo", "FFontColor", t.TableCols.Item(1).FontColor.ToArgb(), t.TableCols.Item(1).FontColor.ToArgb(), False)
                    Call UpdateRowValue("RowColInfo", "FWordWrap", t.TableCols.Item(1).WordWrap, t.TableCols.Item(1).WordWrap, False)
                    ' All four groups were updated above, but this filter shows only BaseInfo and
                    ' ColInfo rows whose FVisible is True. The RowInfo and RowColInfo rows stay in
                    ' _f4Table but are hidden.
                    _f4Table.DefaultView.RowFilter = "FVisible=True and FType in('BaseInfo','ColInfo')"
                Case "ColsBox"
                    Call UpdateRowValue("BaseInfo", "FRowCount", t.TableRows.Count, t.TableRows.Count, False)
                    Call UpdateRowValue("BaseInfo", "FColCount", t.TableCols.Count, t.TableCols.Count, True)
                    ' In this branch the vertical alignment row is passed True and gets a readable
                    ' caption from GetAlignText, while the horizontal alignment below keeps its
                    ' raw value.
                    Call UpdateRowValue("RowInfo", "FAlignV", t.TableRows.Item(1).AlignV, BillLayoutSerializer.GetAlignText(t.TableRows.Item(1).AlignV, "V"), True)
                    Call UpdateRowValue("RowInfo", "FSplitRow", t.TableRows.Item(1).SplitRow, t.TableRows.Item(1).SplitRow, True)
                    Call UpdateRowValue("ColInfo", "FSplitCol", t.TableCols.Item(1).SplitCol, t.TableCols.Item(1).SplitCol, False)
                    Call UpdateRowValue("ColInfo", "FAlignH", t.TableCols.Item(1).AlignH, t.TableCols.Item(1).AlignH, False)
                    Call UpdateRowValue("RowColInfo", "S_ClassField", t.TableRows.Item(1).FieldID, t.TableRows.Item(1).FieldCaption, True)
                    ' Here Format and Para come from the row entry, while the prefix, suffix and
                    ' font settings below still come from the column entry.
                    Call UpdateRowValue("RowColInfo", "FFormat", t.TableRows.Item(1).Format, t.TableRows.Item(1).Format, False)
                    Call UpdateRowValue("RowColInfo", "FPara", t.TableRows.Item(1).Para, t.TableRows.Item(1).Para, False)
                    Call UpdateRowValue("RowColInfo", "FPre", t.TableCols.Item(1).Pre, t.TableCols.Item(1).Pre, False)
                    Call UpdateRowValue("RowColInfo", "FSuf", t.TableCols.Item(1).Suf, t.TableCols.Item(1).Suf, False)
                    Call UpdateRowValue("RowColInfo", "FSplitCol", t.TableCols.Item(1).SplitCol, t.TableCols.Item(1).SplitCol, False)
                    Call UpdateRowValue("RowColInfo", "FFontName", t.TableCols.Item(1).FontName, t.TableCols.Item(1).FontName, False)
                    Call UpdateRowValue("RowColInfo", "FFontSize", t.TableCols.Item(1).FontSize, t.TableCols.Item(1).FontSize, False)
                    Call UpdateRowValue("RowColInfo", "FFontUnderline", t.TableCols.Item(1).FontUnderline, t.TableCols.Item(1).FontUnderline, False)
                    Call UpdateRowValue("RowColInfo", "FFontStrikethrough", t.TableCols.Item(1).FontStrikethrough, t.TableCols.Item(1).FontStrikethrough, False)
                    Call UpdateRowValue("RowColInfo", "FFontBold", t.TableCols.Item(1).FontBold, t.TableCols.Item(1).FontBold, False)
                    Call UpdateRowValue("RowColInfo", "FFontItalic", t.TableCols.Item(1).FontItalic, t.TableCols.Item(1).FontItalic, False)
                    Call UpdateRowValue("RowColInfo", "FFontColor", t.TableCols.Item(1).FontColor.ToArgb(), t.TableCols.Item(1).FontColor.ToArgb(), False)
                    Call UpdateRowValue("RowColInfo", "FWordWrap", t.TableCols.Item(1).WordWrap, t.TableCols.Item(1).WordWrap, False)
                    ' Shows the BaseInfo, RowInfo and RowColInfo groups, which are the groups this
                    ' branch updates with True for its row-side settings. ColInfo rows are hidden.
                    _f4Table.DefaultView.RowFilter = "FVisible=True and FType in('BaseInfo','RowInfo','RowColInfo')"
                Case "Table"
                    ' Only row and column counts are passed True here, and the filter below shows
                    ' BaseInfo alone. The font and format rows are still refreshed but cannot be
                    ' seen.
                    Call UpdateRowValue("BaseInfo", "FRowCount", t.TableRows.Count, t.TableRows.Count, True)
                    Call UpdateRowValue("BaseInfo", "FColCount", t.TableCols.Count, t.TableCols.Count, True)
                    Call UpdateRowValue("RowColInfo", "S_ClassField", t.TableRows.Item(1).FieldID, t.TableRows.Item(1).FieldCaption, False)
                    Call UpdateRowValue("RowInfo", "FAlignV", t.TableRows.Item(1).AlignV, t.TableRows.Item(1).AlignV, False)
                    Call UpdateRowValue("RowInfo", "FSplitRow", t.TableRows.Item(1).SplitRow, t.TableRows.Item(1).SplitRow, False)
                    Call UpdateRowValue("ColInfo", "FSplitCol", t.TableCols.Item(1).SplitCol, t.TableCols.Item(1).SplitCol, False)
                    Call UpdateRowValue("ColInfo", "FAlignH", t.TableCols.Item(1).AlignH, t.TableCols.Item(1).AlignH, False)
                    Call UpdateRowValue("RowColInfo", "FFormat", t.TableCols.Item(1).Format, t.TableCols.Item(1).Format, False)
                    Call UpdateRowValue("RowColInfo", "FPara", t.TableCols.Item(1).Para, t.TableCols.Item(1).Para, False)
                    Call UpdateRowValue("RowColInfo", "FPre", t.TableCols.Item(1).Pre, t.TableCols.Item(1).Pre, False)
                    Call UpdateRowValue("RowColInfo", "FSuf", t.TableCols.Item(1).Suf, t.TableCols.Item(1).Suf, False)
                    Call UpdateRowValue("RowColInfo", "FSplitCol", t.TableCols.Item(1).SplitCol, t.TableCols.Item(1).SplitCol, False)
                    Call UpdateRowValue("RowColInfo", "FFontName", t.TableCols.Item(1).FontName, t.TableCols.Item(1).FontName, False)
                    Call UpdateRowValue("RowColInfo", "FFontName", t.TableCols.Item(1).FontName, t.TableCols.Item(1).FontName, False)
                    Call UpdateRowValue("RowColInfo", "FFontSize", t.TableCols.Item(1).FontSize, t.TableCols.Item(1).FontSize, False)
                    Call UpdateRowValue("RowColInfo", "FFontUnderline", t.TableCols.Item(1).FontUnderline, t.TableCols.Item(1).FontUnderline, False)
                    Call UpdateRowValue("RowColInfo", "FFontStrikethrough", t.TableCols.Item(1).FontStrikethrough, t.TableCols.Item(1).FontStrikethrough, False)
                    Call UpdateRowValue("RowColInfo", "FFontBold", t.TableCols.Item(1).FontBold, t.TableCols.Item(1).FontBold, False)
                    Call UpdateRowValue("RowColInfo", "FFontItalic", t.TableCols.Item(1).FontItalic, t.TableCols.Item(1).FontItalic, False)
                    Call UpdateRowValue("RowColInfo", "FFontColor", t.TableCols.Item(1).FontColor.ToArgb() _
                        , t.TableCols.Item(1).FontColor.ToArgb(), False)
                    Call UpdateRowValue("RowColInfo", "FWordWrap", t.TableCols.Item(1).WordWrap, t.TableCols.Item(1).WordWrap, False)
                    ' Plain equality rather than an IN list, so only BaseInfo rows with FVisible
                    ' True remain in the view.
                    _f4Table.DefaultView.RowFilter = "FVisible=True and FType ='BaseInfo'"
                Case "PayPassword"
                    Call UpdateRowValue("BaseInfo", "FRowCount", t.TableRows.Count, t.TableRows.Count, False)
                    Call UpdateRowValue("BaseInfo", "FColCount", t.TableCols.Count, t.TableCols.Count, False)
                    ' The field binding here comes from the column entry at index 1, not the row
                    ' entry.
                    Call UpdateRowValue("RowColInfo", "S_ClassField", t.TableCols.Item(1).FieldID, t.TableCols.Item(1).FieldCaption, True)
                    Call UpdateRowValue("RowInfo", "FAlignV", t.TableRows.Item(1).AlignV, BillLayoutSerializer.GetAlignText(t.TableRows.Item(1).AlignV, "V"), True)
                    Call UpdateRowValue("RowInfo", "FSplitRow", t.TableRows.Item(1).SplitRow, t.TableRows.Item(1).SplitRow, False)
                    Call UpdateRowValue("ColInfo", "FSplitCol", t.TableCols.Item(1).SplitCol, t.TableCols.Item(1).SplitCol, True)
                    Call UpdateRowValue("ColInfo", "FAlignH", t.TableCols.Item(1).AlignH, BillLayoutSerializer.GetAlignText(t.TableCols.Item(1).AlignH, "H"), True)
                    Call UpdateRowValue("RowColInfo", "FFormat", t.TableCols.Item(1).Format, t.TableCols.Item(1).Format, False)
                    ' The caption for Para is produced by GetZeroPaddingName, while the stored
                    ' value stays the raw Para.
                    Call UpdateRowValue("RowColInfo", "FPara", t.TableCols.Item(1).Para, AppHelpers.GetZeroPaddingName(t.TableCols.Item(1).Para), False)
                    Call UpdateRowValue("RowColInfo", "FPre", t.TableCols.Item(1).Pre, t.TableCols.Item(1).Pre, False)
                    Call UpdateRowValue("RowColInfo", "FSuf", t.TableCols.Item(1).Suf, t.TableCols.Item(1).Suf, False)
                    Call UpdateRowValue("RowColInfo", "FSplitCol", t.TableCols.Item(1).SplitCol, t.TableCols.Item(1).SplitCol, True)
                    Call UpdateRowValue("RowColInfo", "FFontName", t.TableCols.Item(1).FontName, t.TableCols.Item(1).FontName, True)
                    Call UpdateRowValue("RowColInfo", "FFontSize", t.TableCols.Item(1).FontSize, t.TableCols.Item(1).FontSize, True)
                    ' Boolean font flags are stored as Boolean values but captioned as yes/no text
                    ' through BoolToYesNo.
                    Call UpdateRowValue("RowColInfo", "FFontUnderline", t.TableCols.Item(1).FontUnderline, BillLayoutSerializer.BoolToYesNo(t.TableCols.Item(1).FontUnderline), True)
                    Call UpdateRowValue("RowColInfo", "FFontStrikethrough", t.TableCols.Item(1).FontStrikethrough, BillLayoutSerializer.BoolToYesNo(t.TableCols.Item(1).FontStrikethrough), True)
                    Call UpdateRowValue("RowColInfo", "FFontBold", t.TableCols.Item(1).FontBold, BillLayoutSerializer.BoolToYesNo(t.TableCols.Item(1).FontBold), True)
                    Call UpdateRowValue("RowColInfo", "FFontItalic", t.TableCols.Item(1).FontItalic, BillLayoutSerializer.BoolToYesNo(t.TableCols.Item(1).FontItalic), True)
                    Call UpdateRowValue("RowColInfo", "FFontColor", t.TableCols.Item(1).FontColor.ToArgb(), t.TableCols.Item(1).FontColor.ToArgb(), True)
                    Call UpdateRowValue("RowColInfo", "FWordWrap", t.TableCols.Item(1).WordWrap, BillLayoutSerializer.BoolToYesNo(t.TableCols.Item(1).WordWrap), True)
                    ' No group restriction: every row whose FVisible is True is shown, whatever
                    ' its group.
                    _f4Table.DefaultView.RowFilter = "FVisible=True"
                Case Else
                    ' Any other control type follows the same layout as PayPassword, except that
                    ' every setting row from FSplitRow onward is passed True.
                    Call UpdateRowValue("BaseInfo", "FRowCount", t.TableRows.Count, t.TableRows.Count, False)
                    Call UpdateRowValue("BaseInfo", "FColCount", t.TableCols.Count, t.TableCols.Count, False)
                    Call UpdateRowValue("RowColInfo", "S_ClassField", t.TableCols.Item(1).FieldID, t.TableCols.Item(1).FieldCaption, True)
                    Call UpdateRowValue("RowInfo", "FAlignV", t.TableRows.Item(1).AlignV, BillLayoutSerializer.GetAlignText(t.TableRows.Item(1).AlignV, "V"), True)
                    Call UpdateRowValue("RowInfo", "FSplitRow", t.TableRows.Item(1).SplitRow, t.TableRows.Item(1).SplitRow, True)
                    Call UpdateRowValue("ColInfo", "FSplitCol", t.TableCols.Item(1).SplitCol, t.TableCols.Item(1).SplitCol, True)
                    Call UpdateRowValue("ColInfo", "FAlignH", t.TableCols.Item(1).AlignH, BillLayoutSerializer.GetAlignText(t.TableCols.Item(1).AlignH, "H"), True)
                    Call UpdateRowValue("RowColInfo", "FFormat", t.TableCols.Item(1).Format, t.TableCols.Item(1).Format, True)
                    Call UpdateRowValue("RowColInfo", "FPara", t.TableCols.Item(1).Para, AppHelpers.GetZeroPaddingName(t.TableCols.Item(1).Para), True)
                    Call UpdateRowValue("RowColInfo", "FPre", t.TableCols.Item(1).Pre, t.TableCols.Item(1).Pre, True)
                    Call UpdateRowValue("RowColInfo", "FSuf", t.TableCols.Item(1).Suf, t.TableCols.Item(1).Suf, True)
                    Call UpdateRowValue("RowColInfo", "FSplitCol", t.TableCols.Item(1).SplitCol, t.TableCols.Item(1).SplitCol, True)
                    Call UpdateRowValue("RowColInfo", "FFontName", t.TableCols.Item(1).FontName, t.TableCols.Item(1).FontName, True)
                    Call UpdateRowValue("RowColInfo", "FFontSize", t.TableCols.Item(1).FontSize, t.TableCols.Item(1).FontSize, True)
                    Call UpdateRowValue("RowColInfo", "FFontUnderline", t.TableCols.Item(1).FontUnderline, BillLayoutSerializer.BoolToYesNo(t.TableCols.Item(1).FontUnderline), True)
                    Call UpdateRowValue("RowColInfo", "FFontStrikethrough", t.TableCols.Item(1).FontStrikethrough, BillLayoutSerializer.BoolToYesNo(t.TableCols.Item(1).FontStrikethrough), True)
                    Call UpdateRowValue("RowColInfo", "FFontBold", t.TableCols.Item(1).FontBold, BillLayoutSerializer.BoolToYesNo(t.TableCols.Item(1).FontBold), True)
                    Call UpdateRowValue("RowColInfo", "FFontItalic", t.TableCols.Item(1).FontItalic, BillLayoutSerializer.BoolToYesNo(t.TableCols.Item(1).FontItalic), True)
                    Call UpdateRowValue("RowColInfo", "FFontColor", t.TableCols.Item(1).FontColor.ToArgb(), t.TableCols.Item(1).FontColor.ToArgb(), True)
                    Call UpdateRowValue("RowColInfo", "FWordWrap", t.TableCols.Item(1).WordWrap, BillLayoutSerializer.BoolToYesNo(t.TableCols.Item(1).WordWrap), True)
                    _f4Table.DefaultView.RowFilter = "FVisible=True"
            End Select
            ' Stops the grid from adding or deleting property rows, so the set of rows always
            ' matches what ShowTableProperties writes.
            _f4Table.DefaultView.AllowNew = False
            _f4Table.DefaultView.AllowDelete = False
            ' Binds the view rather than the table, so the RowFilter set above decides which rows
            ' appear.
            F4Grid.DataSource = _f4Table.DefaultView
            F4Grid.Refresh()
            Exit Sub
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Defines how F4Grid draws its bound data. A DataGrid applies a table style only when the
    ''' style's MappingName matches the name of the bound list, so this layout takes effect only if
    ''' _f4Table is named F4. Adding a second style with the same MappingName throws
    ''' ArgumentException, so a repeat call fails into the Catch and the first style is kept.
    ''' </summary>
    Private Sub InitializeGridStyle()
        Try
            Dim col As DataGridTextBoxColumn
            Dim ts As New DataGridTableStyle
            ts.MappingName = "F4"
            ts.AlternatingBackColor = Color.WhiteSmoke
            ' Sorting is off, so rows always appear in the order of the table and the filter,
            ' never re-sorted by a header click.
            ts.AllowSorting = False
            ' Both header strips are hidden, so the grid shows only the two columns of captions.
            ts.ColumnHeadersVisible = False
            ts.RowHeadersVisible = False
            ts.PreferredRowHeight = 20
            ts.HeaderBackColor = Me.BackColor
            ts.HeaderForeColor = Color.Black
            ts.GridLineColor = Color.MediumSeaGreen
            ' First column: the property name caption, 70 pixels wide and read-only so that users
            ' cannot rename keys.
            col = New DataGridTextBoxColumn
            col.Width = 70
            col.MappingName = "FKeyCaption"
            col.Alignment = HorizontalAlignment.Left
            ' By default a DataGrid shows (null) for DBNull. An empty NullText makes missing
            ' captions appear blank.
            col.NullText = ""
            col.ReadOnly = True
            col.TextBox.BackColor = Color.White
            ts.GridColumnStyles.Add(col)

            ' Second column: the editable value caption. At 108 pixels, the two columns together
            ' take 178 pixels.
            col = New DataGridTextBoxColumn
            col.Width = 108
            col.MappingName = "FValueCaption"
            col.Alignment = HorizontalAlignment.Left
            col.NullText = ""
            col.ReadOnly = False
            col.TextBox.BackColor = Color.White
            ' Keeps a reference to this column's editing TextBox, so other code can work with the
            ' value cell while it is being edited.
            F4TextBox = col.TextBox
            ts.GridColumnStyles.Add(col)

            ' Registers the style with the grid, where it is matched by MappingName when the view
            ' is bound.
            F4Grid.TableStyles.Add(ts)

        Catch ex As Exception
            ' A failure while building the style is shown to the user, and the grid keeps its
            ' default layout.
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub

End Class
End Namespace
