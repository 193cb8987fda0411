' Shows one Modbus memory area in a FlexGrid and keeps it refreshed, using one of two layouts
' chosen by GridFormatColumns. The row layout (formattaTabellaRegistri with updateCtl) has a
' header row of column offsets and a header column of addresses, and fills values left to right.
' The column layout (formattaTabellaRegistri2 with updateCtl2) stacks label/value column pairs and
' fills values top to bottom. Setting the node, the view or the layout, or a debounced resize,
' calls Aggiorna, which rebuilds the grid and then fills it; the tmr timer afterwards only refills
' values. reg2ColRow and colRow2Reg translate between register indexes and cells for the active
' layout, for variable highlighting, selection and double-click editing.
Imports C1.Win.FlexGrid
Imports Landador.Modbus
Imports Landador.Utils

Public Class ctlMemoryArea
    Private Const LARGHEZZA_INTESTAZIONE As Integer = 50


    ''' <summary>
    ''' Cached from the node when NodoMemoryArea is set. Every formatting and filling routine reads
    ''' it, and Nothing makes formatting empty the grid.
    ''' </summary>
    Private mMemoryArea As MemoryArea = Nothing
    Private mNodoMemoryArea As NodoMemoryArea = Nothing
    ''' <summary>
    ''' Value column widths in pixels, indexed by the numeric value of the ViewsEnum in use, so the
    ''' array must have one entry per view value that can reach it. The first two entries equal the
    ''' header width.
    ''' </summary>
    Private ReadOnly mLarghValori() As Integer = {LARGHEZZA_INTESTAZIONE, LARGHEZZA_INTESTAZIONE, 120, 100, 100}
    Private mView As ViewsEnum = ViewsEnum.Decimal
    ''' <summary>
    ''' True selects the column layout (label/value pairs filled top to bottom); False selects the
    ''' row layout with header row and header column.
    ''' </summary>
    Private mGridFormatColumns As Boolean
    ''' <summary>
    ''' Needed by updateVar for variable parameters, by both fill routines for exception logging,
    ''' and by double-click editing for the driver state.
    ''' </summary>
    Private mModbusSlaveApplication As IModbusSlaveApplication = Nothing


    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

#Region " AGGIORNAMENTI GRAFICI ESTERNI "

    ''' <summary>
    ''' Nodo di memoria da visualizzare
    ''' </summary>
    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.DefaultValue(CType(Nothing, String))>
    Public Property NodoMemoryArea As NodoMemoryArea
        Get
            Return mNodoMemoryArea
        End Get
        Set(value As NodoMemoryArea)

            ' The node is stored first and its area is cached next, so Aggiorna rebuilds from the
            ' new area. Nothing clears the grid to zero rows and columns.
            mNodoMemoryArea = value
            If mNodoMemoryArea Is Nothing Then
                mMemoryArea = Nothing
            Else
                mMemoryArea = mNodoMemoryArea.MemoryArea
            End If
            Me.Aggiorna()
        End Set
    End Property

    ''' <summary>
    ''' Applicazione
    ''' </summary>
    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.DefaultValue(CType(Nothing, String))>
    Public Property ModbusSlaveApplication As IModbusSlaveApplication
        Get
            Return mModbusSlaveApplication
        End Get
        Set(value As IModbusSlaveApplication)

            mModbusSlaveApplication = value
        End Set
    End Property

    ''' <summary>
    ''' Vista registri
    ''' </summary>
    Public Property View As ViewsEnum
        Get
            Return mView
        End Get
        Set(value As ViewsEnum)
            ' Rebuilds only on a real change, because a new view changes the column widths and, in
            ' 32-bit views, the number of cells.
            If value <> mView Then
                mView = value
                Me.Aggiorna()
            End If
        End Set
    End Property

    Public Property GridFormatColumns As Boolean
        Get
            Return mGridFormatColumns
        End Get
        Set(value As Boolean)

            ' Rebuilds on every assignment, even with an unchanged value, because the two layouts
            ' use different formatting and fill routines.
            mGridFormatColumns = value
            Me.Aggiorna()
        End Set
    End Property

    Private Sub ctl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' At design time, or before any area is assigned, there is nothing to draw, so the first
        ' build waits for the NodoMemoryArea setter.
        If Not Me.DesignMode AndAlso Not mMemoryArea Is Nothing Then
            Me.Aggiorna()
        End If
    End Sub

    Private Sub ctl_BackColorChanged(sender As Object, e As System.EventArgs) Handles MyBase.BackColorChanged
        With grd.Styles
            ' Fixed (header) cells follow the control's background colour, while the area beyond
            ' the last cell keeps the standard window colour.
            .EmptyArea.BackColor = System.Drawing.SystemColors.Window
            .Fixed.BackColor = Me.BackColor
        End With 'grd.Styles
    End Sub

    ''' <summary>
    ''' Maps a zero-based register index to its value cell, returned through col and row. Column
    ''' layout example with 19 rows: register 40 gives col (40 \ 19) * 2 + 1 = 5 and row 40 Mod 19 =
    ''' 2. In the row layout the header row and header column shift both results by one.
    ''' </summary>
    Private Sub reg2ColRow(reg As Integer, ByRef col As Integer, ByRef row As Integer)

        If mGridFormatColumns Then
            col = ((reg \ grd.Rows.Count) * 2) + 1
            row = reg Mod grd.Rows.Count
        Else
            ' In 32-bit views an odd register is rounded down to its pair's even register and then
            ' halved to a pair index. Example with 5 value columns: registers 6 and 7 become pair
            ' 3, which gives col 4 and row 1.
            If mView = ViewsEnum.Float OrElse mView = ViewsEnum.Int32 Then
                'ogni valore occupa 2 registri
                If (reg Mod 2) > 0 Then
                    reg = reg - 1
                End If
                reg \= 2
                col = (reg Mod (grd.Cols.Count - 1)) + 1
                row = (reg \ (grd.Cols.Count - 1)) + 1
            Else
                col = (reg Mod (grd.Cols.Count - 1)) + 1
                row = (reg \ (grd.Cols.Count - 1)) + 1
            End If
        End If

    End Sub

    Private Function colRow2Reg(col As Integer, row As Integer) As Integer
        ' Inverse of the column layout in reg2ColRow, where label column 2k and value column 2k+1
        ' both map to pair k. Example: 7 rows, col 5, row 6 give 6 + 2 * 7 = 20. The row layout
        ' inverts its header-offset mapping instead, with one cell per register pair in 32-bit
        ' views. Needs an area to be set, and returns -1 for header cells of the row layout and
        ' past the end of the area.
        Dim reg As Integer = row + ((col \ 2) * grd.Rows.Count)
        If Not mGridFormatColumns Then
            If row < 1 OrElse col < 1 Then Return -1
            reg = (row - 1) * (grd.Cols.Count - 1) + col - 1
            If mMemoryArea.IsRegisterArea AndAlso (mView = ViewsEnum.Float OrElse mView = ViewsEnum.Int32) Then
                reg *= 2
            End If
        End If

        If reg < mMemoryArea.Length Then
            Return reg
        Else
            Return -1
        End If
    End Function

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property SelectedRegister As Integer
        Get
            ' Converts the grid cursor cell with colRow2Reg, so the result is -1 on a header cell
            ' of the row layout or past the end of the area.
            Return colRow2Reg(grd.Col, grd.Row)
        End Get
    End Property

    ''' <summary>
    ''' Builds the row layout: column 0 holds address labels, row 0 holds offsets within a row, and
    ''' each other cell's user data holds its own address for the tooltip. Bit areas always use the
    ''' Decimal width, whatever the view.
    ''' </summary>
    Private Sub formattaTabellaRegistri()
        Dim nCol As Integer
        Dim nRow As Integer
        Dim prefisso As String = String.Empty
        Dim j As Integer
        Dim secondColIndex As Integer

        If mMemoryArea Is Nothing Then
            grd.Rows.Count = 0
            grd.Cols.Count = 0
            Return
        End If

        Dim vista As ViewsEnum

        If mMemoryArea IsNot Nothing AndAlso Not mMemoryArea.IsRegisterArea Then
            vista = ViewsEnum.Decimal
        Else
            vista = Me.mView
        End If

        With grd
            .Rows.Count = 0
            .Cols.Count = 0

            Select Case mMemoryArea.Type
                Case DataModel.HoldingRegisters
                    prefisso = "4x"
                Case DataModel.InputRegisters
                    prefisso = "3x"
                Case DataModel.InputCoils
                    prefisso = "1x"
                Case DataModel.OutputCoils
                    prefisso = "0x"
            End Select
            .ScrollBars = ScrollBars.Vertical
            ' Fits as many value columns as the client width allows after the header column, with
            ' at least one. Example: width 550 with 100-pixel columns gives (550 - 50) \ 100 = 5
            ' value columns and 6 columns in all.
            .Cols.Count = 1 + Math.Max(1, (.ClientRectangle.Width - LARGHEZZA_INTESTAZIONE) \ Me.mLarghValori(vista))
            .Cols(0).Width = LARGHEZZA_INTESTAZIONE
            .Cols(0).Style = .Styles.Fixed
            If vista = ViewsEnum.Float OrElse vista = ViewsEnum.Int32 Then
                ' In 32-bit views each cell holds a register pair, so half as many rows are
                ' needed. Example: 100 registers over 5 columns give 1 + 100 \ 5 \ 2 + 1 = 12
                ' rows, counting the header row. The header row then reads 0, 2, 4, 6, 8 and row 2
                ' is labelled with address 11.
                .Rows.Count = (1 + (mMemoryArea.Length \ (.Cols.Count - 1) \ 2)) + 1
                For nCol = 1 To .Cols.Count - 1
                    .Cols(nCol).Width = Me.mLarghValori(vista)
                    .SetData(0, nCol, (nCol - 1) * 2)
                Next
                For nRow = 1 To .Rows.Count - 1
                    ' The row label is the 1-based address of the first register in that row,
                    ' counting two registers per cell.
                    j = (nRow - 1) * (.Cols.Count - 1) * 2 + 1
                    .SetData(nRow, 0, prefisso & j.ToString("00000"))
                Next
                For nCol = 1 To .Cols.Count - 1
                    For nRow = 1 To .Rows.Count - 1
                        j = ((nRow - 1) * (.Cols.Count - 1) + nCol - 1) * 2 + 1
                        .SetUserData(nRow, nCol, prefisso & j.ToString("00000"))
                    Next
                Next
            Else
                ' One header row plus one row per full set of columns, plus one more for any
                ' remainder. Example: 100 registers over 5 columns give 22 rows, and row 2 is
                ' labelled "4x00006".
                .Rows.Count = (1 + (mMemoryArea.Length \ (.Cols.Count - 1))) + 1
                j = .Cols.Count - 1
                For nCol = 1 To j
                    .Cols(nCol).Width = Me.mLarghValori(vista)
                    .SetData(0, nCol, nCol - 1)
                Next
                For nRow = 1 To .Rows.Count - 1
                    Dim temp As Integer = (nRow - 1) * (.Cols.Count - 1) + 1

                    .SetData(nRow, 0, prefisso & temp.ToString("00000"))
                Next
                secondColIndex = .Cols.Count - 1
                For nCol = 1 To secondColIndex
                    For nRow = 1 To .Rows.Count - 1
                        ' Each cell's user data is its 1-based address, shown as the tooltip.
                        ' updateVar later overwrites it for cells that belong to a variable.
                        .SetUserData(nRow, nCol, prefisso & ((nRow - 1) * (.Cols.Count - 1) + nCol).ToString("00000"))
                    Next
                Next
            End If
            .Rows(0).Style = .Styles.Fixed
        End With 'grd
    End Sub

    ''' <summary>
    ''' Builds the column layout: even columns are fixed address labels and the odd column beside
    ''' each one holds the values. There is no header row, and registers run down one pair of
    ''' columns before moving right.
    ''' </summary>
    Private Sub formattaTabellaRegistri2()

        If mMemoryArea Is Nothing Then
            grd.Rows.Count = 0
            grd.Cols.Count = 0
            Return
        End If

        Dim vista As ViewsEnum
        If mMemoryArea IsNot Nothing AndAlso Not mMemoryArea.IsRegisterArea Then
            vista = ViewsEnum.Decimal
        Else
            vista = Me.mView
        End If

        With grd
            .ScrollBars = ScrollBars.None
            .Rows.Count = 0
            .Cols.Count = 0

            Dim prefisso As String = String.Empty

            Select Case mMemoryArea.Type
                Case DataModel.HoldingRegisters
                    prefisso = "4x"
                Case DataModel.InputRegisters
                    prefisso = "3x"
                Case DataModel.InputCoils
                    prefisso = "1x"
                Case DataModel.OutputCoils
                    prefisso = "0x"
            End Select


            'indice della colonna in cui si inserisce
            Dim indiceColonna As Integer
            'indice riga in cui si sta inserendo
            Dim indiceRiga As Integer

            'controllo se il datagrid è troppo grande
            'e provoca un'eccezione durante la formattazione
            Try

                ' Rows are limited to what fits in the grid height at the maximum row height,
                ' minus one, and never exceed the register count. Example: height 400 with a row
                ' size of 20 gives 19 rows.
                .Rows.Count = Math.Min((.Height \ .Rows.MaxSize) - 1, mMemoryArea.Length)
            Catch ex As Exception
                .Rows.Count = 1
            End Try


            ' At least one row is kept, so that the division below always has a divisor.
            If .Rows.Count = 0 Then
                .Rows.Count = 1
            End If
            'colonne pari al numero di registri diviso il numero
            'massimo delle righe visibili moltiplicato 2(perche al lato 1  al lato 2 )
            .Cols.Count = 2 * (mMemoryArea.Length \ .Rows.Count)

            If mMemoryArea.Length Mod .Rows.Count > 0 Then
                'Aggiungo una tratto di griglia vuota
                'che rimane dalla mancata divisione tra
                'registri e numero massimo di registri visibili,
                'e moltiplico per 2(perche al lato 1  al lato 2 )
                .Cols.Count += 2
            End If


            'Per ogni registro
            indiceColonna = 0
            indiceRiga = 0
            .Cols(indiceColonna).Width = LARGHEZZA_INTESTAZIONE
            .Cols(indiceColonna).Style = .Styles.Fixed
            .Cols(indiceColonna + 1).Width = mLarghValori(vista)

            ' Writes each register's 1-based address label in the even column of its pair. The
            ' wrap below styles each new label column as it is reached.
            For i As Integer = 0 To mMemoryArea.Length - 1
                .SetData(indiceRiga, indiceColonna, prefisso & (i + 1).ToString("00000"))


                ' The row counter does not move past the last register, so it cannot trigger the
                ' set-up of an extra column pair.
                If i < (mMemoryArea.Length - 1) Then
                    indiceRiga += 1
                    'se ha superato il numero di registri
                    'che possono essere visualizzati per colonna
                    'va alla colonna successiva
                    If indiceRiga = grd.Rows.Count Then
                        indiceRiga = 0
                        'passo alla colonna successiva
                        '(considerando che il salto di colonna avviene tra label e valore)
                        indiceColonna += 2
                        .Cols(indiceColonna).Width = LARGHEZZA_INTESTAZIONE
                        .Cols(indiceColonna).Style = .Styles.Fixed
                        .Cols(indiceColonna + 1).Width = mLarghValori(vista)
                    End If

                End If
            Next i
            ' Horizontal scrolling is turned on only after the layout is built; rows never
            ' overflow vertically because their count comes from the height.
            .ScrollBars = ScrollBars.Horizontal
        End With 'grd
    End Sub

    ''' <summary>
    ''' Formats a 16-bit value as its bits from bit 15 down to bit 0, with a space between the high
    ''' and low byte. Example: 0x0102 gives "00000001 00000010".
    ''' </summary>
    Private Function getBitString(val As Short) As String
        Dim s As String = String.Empty

        For i As Integer = 15 To 0 Step -1
            If Converter.GetBit(val, i) Then
                s &= "1"
            Else
                s &= "0"
            End If

            If i = 8 Then
                s &= " "
            End If

        Next i

        Return s
    End Function

    ''' <summary>
    ''' Fills the row layout from cell (1,1) rightwards, wrapping to the next row when the column
    ''' index reaches Cols.Count, which is the same order formattaTabellaRegistri used to size the
    ''' grid.
    ''' </summary>
    Private Sub updateCtl()
        If mMemoryArea IsNot Nothing Then
            Dim indiceColonna As Integer = 1
            Dim indiceRiga As Integer = 1

            Try
                If mMemoryArea.IsRegisterArea Then
                    'Per ogni registro
                    For i As UInt16 = 0 To mMemoryArea.Length - 1
                        Select Case mView
                            Case ViewsEnum.Hexadecimal
                                grd.SetData(indiceRiga, indiceColonna, "0x" & mMemoryArea.UInt16(i).ToString("X4"))

                            Case ViewsEnum.Decimal
                                grd.SetData(indiceRiga, indiceColonna, mMemoryArea.Int16(i))

                            Case ViewsEnum.Boolean
                                grd.SetData(indiceRiga, indiceColonna, getBitString(mMemoryArea.Int16(i)))

                            Case ViewsEnum.Int32
                                ' Only the even register of each pair is shown. Continue For on
                                ' the odd register also skips the cell advance below, so each pair
                                ' takes exactly one cell. A read that throws leaves that cell
                                ' empty.
                                If (i Mod 2) = 0 Then
                                    Try
                                        grd.SetData(indiceRiga, indiceColonna, mMemoryArea.Int32(i))
                                    Catch ex As Exception
                                        grd.SetData(indiceRiga, indiceColonna, String.Empty)
                                    End Try
                                Else
                                    'i registri pari e dispari non leggono nulla
                                    Continue For
                                End If

                            Case ViewsEnum.Float
                                If (i Mod 2) = 0 Then
                                    Try
                                        grd.SetData(indiceRiga, indiceColonna, mMemoryArea.Real(i))
                                    Catch ex As Exception
                                        grd.SetData(indiceRiga, indiceColonna, String.Empty)
                                    End Try
                                Else
                                    'i registri pari e dispari non leggono nulla
                                    Continue For
                                End If

                        End Select

                        ' Advances to the next value column, or wraps to column 1 of the next row
                        ' after the last column.
                        indiceColonna += 1
                        If indiceColonna = grd.Cols.Count Then
                            indiceRiga += 1
                            indiceColonna = 1
                        End If
                    Next i

                Else
                    'Per ogni registro
                    For i As UInt16 = 0 To mMemoryArea.Length - 1
                        If mMemoryArea.Bit(i) Then
                            grd.SetData(indiceRiga, indiceColonna, "ON")
                        Else
                            grd.SetData(indiceRiga, indiceColonna, "OFF")
                        End If

                        indiceColonna += 1
                        If indiceColonna = grd.Cols.Count Then
                            indiceRiga += 1
                            indiceColonna = 1
                        End If
                    Next i

                End If


                ' Runs after the values so that variable cells get their style and tooltip on
                ' every refresh.
                updateVar()

            Catch ex As Exception
                mModbusSlaveApplication.Logger.WriteException(ex.ToString, True)
            End Try
            ' Keeps the offset header row visible while scrolling vertically.
            grd.Rows.Frozen = 1
        End If
    End Sub

    ''' <summary>
    ''' Fills the column layout from row 0 of column 1 downwards, moving two columns right, to the
    ''' next value column, when the rows run out.
    ''' </summary>
    Private Sub updateCtl2()
        Dim indiceColonna As Integer
        Dim indiceRiga As Integer

        If mMemoryArea IsNot Nothing Then
            indiceColonna = 1
            indiceRiga = 0
            With grd
                Try

                    If mMemoryArea.IsRegisterArea Then
                        'Per ogni registro
                        For i As Integer = 0 To mMemoryArea.Length - 1
                            Dim myIndex As UInt16 = CUShort(i)

                            ' If the grid is smaller than the area needs, as after a height change
                            ' that has not yet been reformatted, the layout is rebuilt and this
                            ' pass stops. The next timer tick fills the rebuilt grid.
                            If indiceRiga >= .Rows.Count OrElse indiceColonna >= .Cols.Count Then
                                'grid non abbastanza grande con il size attuale
                                'ricalcola formato e aggiorna
                                Me.formattaTabellaRegistri2()
                                Exit For
                            End If
                            Select Case mView
                                Case ViewsEnum.Hexadecimal
                                    .SetData(indiceRiga, indiceColonna, "0x" & mMemoryArea.UInt16(myIndex).ToString("X4"))

                                Case ViewsEnum.Decimal
                                    .SetData(indiceRiga, indiceColonna, mMemoryArea.Int16(myIndex))

                                Case ViewsEnum.Boolean
                                    .SetData(indiceRiga, indiceColonna, getBitString(mMemoryArea.Int16(myIndex)))

                                Case ViewsEnum.Int32
                                    ' Unlike the row layout, odd registers still take their own
                                    ' cell, left empty. This keeps the one-register-per-cell
                                    ' mapping that colRow2Reg and reg2ColRow use for this layout.
                                    If (i Mod 2) = 0 Then
                                        Try
                                            .SetData(indiceRiga, indiceColonna, mMemoryArea.Int32(myIndex))
                                        Catch ex As Exception
                                            .SetData(indiceRiga, indiceColonna, String.Empty)
                                        End Try
                                    Else
                                        'i registri pari e dispari non leggono nulla
                                        .SetData(indiceRiga, indiceColonna, String.Empty)
                                    End If

                                Case ViewsEnum.Float
                                    If (i Mod 2) = 0 Then
                                        Try
                                            .SetData(indiceRiga, indiceColonna, mMemoryArea.Real(myIndex))
                                        Catch ex As Exception
                                            .SetData(indiceRiga, indiceColonna, String.Empty)
                                        End Try
                                    Else
                                        'i registri pari e dispari non leggono nulla
                                        .SetData(indiceRiga, indiceColonna, String.Empty)
                                    End If

                            End Select
                            indiceRiga += 1
                            'al raggiungimento del numero max di righe va
                            'a capo e va nella cella successiva della riga di label
                            If indiceRiga = .Rows.Count Then
                                indiceRiga = 0
                                ' Skips the label column of the next pair and lands on its value
                                ' column.
                                indiceColonna += 2
                            End If

                        Next i

                    Else
                        'Per ogni registro
                        For i As Integer = 0 To mMemoryArea.Length - 1
                            If indiceRiga >= grd.Rows.Count OrElse indiceColonna >= grd.Cols.Count Then
                                'grid non abbastanza grande con il size attuale
                                'ricalcola formato e aggiorna
                                Me.formattaTabellaRegistri2()
                                Exit For
                            End If
                            ' Bit areas show ON or OFF for each coil and ignore the selected view.
                            If mMemoryArea.Bit(i) Then
                                grd.SetData(indiceRiga, indiceColonna, "ON")
                            Else
                                grd.SetData(indiceRiga, indiceColonna, "OFF")
                            End If
                            indiceRiga += 1
                            'al raggiungimento del numero max di righe va
                            'a capo e va nella cella successiva della riga di label
                            If indiceRiga = grd.Rows.Count Then
                                indiceRiga = 0
                                indiceColonna += 2
                            End If

                        Next i
                    End If

                    updateVar()
                Catch ex As Exception
                    mModbusSlaveApplication.Logger.WriteException(ex.ToString, True)
                End Try
            End With 'grd
        End If
    End Sub

    ''' <summary>
    ''' Marks every cell that belongs to a variable of the area with the "Var" style and replaces
    ''' its tooltip text with the variable's parameter string. If the project dictionary has no
    ''' entry for the variable, the tooltip becomes empty. Cells that fall outside the grid are
    ''' skipped through IsValid.
    ''' </summary>
    Private Sub updateVar()
        Dim style As CellStyle = grd.Styles("Var")
        Dim nCol As Integer
        Dim nRow As Integer
        Dim rng As CellRange

        For Each var As Landador.Modbus.Variable In mMemoryArea.Variables
            For n As Integer = 1 To var.NumElements
                ' A variable with NumElements registers starting at Address covers addresses
                ' Address to Address + NumElements - 1. In 32-bit row views two of them can map to
                ' the same cell.
                Me.reg2ColRow(var.Address + n - 1, nCol, nRow)
                rng = grd.GetCellRange(nRow, nCol)
                If rng.IsValid Then
                    rng.Style = style
                    Dim s As String
                    If mModbusSlaveApplication.Project.DictionaryVars.ContainsKey(var) Then
                        s = mModbusSlaveApplication.Project.DictionaryVars(var).Map1.ParametersToString
                    Else
                        s = String.Empty
                    End If
                    grd.SetUserData(nRow, nCol, s)
                End If
            Next n
        Next var
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        'aggiorna grafica
        If Me.ParentForm IsNot Nothing AndAlso Me.Visible Then
            If mGridFormatColumns Then
                updateCtl2()
            Else
                updateCtl()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the active layout and then fills it. Hiding the grid during the rebuild keeps the
    ''' half-built layout from being drawn.
    ''' </summary>
    Public Sub Aggiorna()
        grd.Visible = False
        If mGridFormatColumns Then
            formattaTabellaRegistri2()
            updateCtl2()
        Else
            formattaTabellaRegistri()
            updateCtl()
        End If


        grd.Visible = True

    End Sub

    Private Sub ctlResize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Restarting the timer on every Resize event debounces rebuilding, so Aggiorna runs once
        ' after the size has stopped changing for one timer interval.
        tmrResize.Stop()
        tmrResize.Start()
    End Sub

    Private Sub tmrResize_Tick(sender As Object, e As EventArgs) Handles tmrResize.Tick
        ' Stops first so that the rebuild runs once per resize burst, not on every interval.
        tmrResize.Stop()
        Me.Aggiorna()
    End Sub

#End Region

    ''' <summary>
    ''' Double-clicking a value cell edits its register instead of using the grid's own editing.
    ''' Empty cells are ignored, such as the odd halves of 32-bit pairs in the column layout. In the
    ''' column layout a label cell maps to the same register as its value cell.
    ''' </summary>
    Private Sub grd_BeforeDoubleClick(sender As Object, e As BeforeMouseDownEventArgs) Handles grd.BeforeDoubleClick
        Dim ht As HitTestInfo = grd.HitTest(e.X, e.Y)
        Dim index As Integer
        Dim myIndex As UInt16

        If ht.Type = HitTestTypeEnum.Cell Then
            e.Cancel = True
            If grd.GetData(ht.Row, ht.Column) IsNot Nothing AndAlso grd.GetData(ht.Row, ht.Column).ToString <> String.Empty Then
                index = colRow2Reg(ht.Column, ht.Row)
                If index <> -1 Then
                    myIndex = CUShort(index)
                    If mMemoryArea.IsRegisterArea Then
                        ' Register editing opens only while the driver is running. Boolean view
                        ' opens the bit editor, and every other view opens the value editor with
                        ' the current view.
                        If mModbusSlaveApplication.DriverAvviato Then
                            If mView = ViewsEnum.Boolean Then
                                'Editing di registri booleani
                                frmRegisterEditBool.ShowEditForm(Me.ParentForm, index, mMemoryArea)
                            Else
                                'Editing normale
                                frmRegisterEdit.ShowEditForm(Me.ParentForm, myIndex, mMemoryArea, mView)
                            End If
                        End If
                    Else
                        ' Coils and discrete inputs are toggled directly in the area with no edit
                        ' form and no driver check; the next timer tick shows the new state.
                        mMemoryArea.Bit(myIndex) = Not mMemoryArea.Bit(myIndex)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' True only while the grid has focus and a valid selection, so a selection left behind after
    ''' the focus moves does not count.
    ''' </summary>
    Public Function IsRegSelected() As Boolean
        If grd.ContainsFocus Then
            Return grd.Selection.IsValid
        Else
            Return False
        End If
    End Function

    Private Sub grd_AfterSelChange(sender As Object, e As RangeEventArgs) Handles grd.AfterSelChange
        ' Raises the control's own Enter event on each selection change and, through the handler
        ' below, on grid enter, leave and focus. This lets the host re-query SelectedRegister and
        ' IsRegSelected.
        OnEnter(EventArgs.Empty)
    End Sub

    Private Sub grd_Enter(sender As Object, e As EventArgs) Handles grd.Enter, grd.Leave, grd.GotFocus
        OnEnter(EventArgs.Empty)
    End Sub

    Private Sub grd_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles grd.MouseDown
        ' A right click moves the cursor to the clicked cell, so SelectedRegister refers to the
        ' cell under the mouse.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim h As HitTestInfo = grd.HitTest(e.X, e.Y)
            grd.Col = h.Column
            grd.Row = h.Row
        End If
    End Sub

#Region "Variables ToolTip"
    Private Sub grd_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles grd.MouseMove
        With grd
            ' The header row and the header column carry no tooltip. The column layout has no
            ' header row.
            If .MouseCol > 0 AndAlso .MouseRow >= If(mGridFormatColumns, 0, 1) Then
                Dim v As Object = .GetUserData(.MouseRow, .MouseCol)
                ' A cell with no user data clears the tooltip. The tooltip is reset only when its
                ' text changes, not on every mouse move within the same cell.
                If v Is Nothing Then
                    tt.SetToolTip(grd, String.Empty)
                ElseIf v.ToString <> tt.GetToolTip(grd) Then
                    tt.SetToolTip(grd, v.ToString)
                End If
            End If
        End With
    End Sub
#End Region

End Class
