Option Compare Text

Imports PcdQdas_ObjectLibrary

Partial Public Class frmKFieldSetup
    Inherits Form

#Region "control Methods"

    ''' <summary>
    ''' Applies the per-key rules to every row of dgvKFieldList in two passes. The catalogue pass
    ''' runs first and decides whether colPredefinedValue may be edited. The key pass runs second,
    ''' so a key that locks colPredefinedValue wins over an empty catalogue that had just unlocked
    ''' it. Cells locked by a key case are never unlocked anywhere in this method. Only
    ''' colPredefinedValue is reset on each run, by the catalogue pass.
    ''' </summary>
    Private Sub SetSpecialSettings()
        ' Holds the catalogue text read at the start of the current row's catalogue pass. It is
        ' overwritten at the top of each iteration, so nothing carries from one row to the next.
        ' The key pass never reads it again, even where a key case rewrites colCatalog.
        Dim lItemCatalogDefinition As String
        ' Each row is handled on its own, and nothing here reads or writes another row, so row
        ' order does not matter. Every cell is looked up by column name: colCatalog,
        ' colPredefinedValue, colKey, colStatus, colMandatory and colWhereFrom.
        ' DataGridViewCellCollection throws ArgumentException for an unknown name, so renaming one
        ' of these columns fails at run time on the first row, not at compile time. If the grid
        ' shows a row for new entries, that row is in Rows too. Its empty key matches no case, so
        ' it gets only the catalogue pass.
        For Each dgRow As DataGridViewRow In dgvKFieldList.Rows
            ' The tooltip and the predefined-value lock come from the catalogue as it stands
            ' before the key pass below. A catalogue value written by a key case, such as "K4220"
            ' for K0005, only reaches the tooltip on the next run of this method. CStr of an empty
            ' formatted value gives a null or empty string, and VB string comparison treats both
            ' as "", so an unset catalogue cell takes Case "".
            lItemCatalogDefinition = CStr(dgRow.Cells.Item("colCatalog").FormattedValue)
            ' Only empty text counts as no catalogue. Any other text, even a single space, goes to
            ' Case Else, which locks the predefined value and builds a tooltip from that text.
            Select Case lItemCatalogDefinition
                ' An empty catalogue leaves the predefined value free to edit, and AntiqueWhite
                ' marks it as editable. This also clears a grey lock left on the cell by an
                ' earlier run. Any key case below that locks the predefined value then reapplies
                ' that lock.
                Case ""
                    ' Clearing the tooltip matters on repeated runs. Suppose a K0001 row held
                    ' "K4220" and had it cleared by its key case in one run. On the next run this
                    ' line removes the "K4220: ..." tooltip that the earlier run set.
                    dgRow.Cells.Item("colCatalog").ToolTipText = ""
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = False
                    ' The colour is written to the cell's own Style, so it overrides the column's
                    ' default colour for this cell only. Other rows keep their own colours.
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.AntiqueWhite

                ' A catalogue is linked, so the predefined value is locked. The tooltip shows the
                ' code, a colon, and the text gRM.GetString returns for that code, e.g. "K4220: "
                ' followed by that text.
                Case Else
                    ' If gRM.GetString returns Nothing, the & operator treats it as an empty
                    ' string, so the tooltip becomes just the code and a colon, e.g. "K4290: ",
                    ' rather than failing in the concatenation.
                    dgRow.Cells.Item("colCatalog").ToolTipText =
                                                    lItemCatalogDefinition & ": " & gRM.GetString(lItemCatalogDefinition)
                    ' Keys with no predefined-value rule of their own include K0006 and K1003. For
                    ' those keys, this lock is all that keeps colPredefinedValue read-only. The
                    ' cell's value is not changed here, so a tick set before a catalogue was
                    ' chosen stays in place under the lock.
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
            End Select


            ' The test expression is the cell's Value as Object. Option Compare Text at the top of
            ' the file makes these string matches case-insensitive, so "k0001" hits the same case
            ' as "K0001". A key that matches no case, including an empty or null key, gets no key
            ' rules and keeps only the catalogue-pass settings.
            Select Case dgRow.Cells.Item("colKey").Value
                ' K0001, K0002 and K0100 are locked completely: status and mandatory ticked, no
                ' predefined value, no catalogue, and the value source fixed to Predefined. These
                ' keys make no RemoveItemsFromComboBoxWhereFrom call. The source cell is set and
                ' locked instead.
                Case "K0001"
                    ' Every lock in this method follows the same three steps: force the value,
                    ' paint the cell LightGray, set ReadOnly. The catalogue pass uses the same
                    ' grey for a locked predefined value, so grey means "not editable" throughout
                    ' the grid.
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    ' Mandatory is forced on in the same way as status. The value is written even
                    ' if it was cleared since the last run, so each run restores True.
                    dgRow.Cells.Item("colMandatory").Value = True
                    dgRow.Cells.Item("colMandatory").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colMandatory").ReadOnly = True

                    ' False here also overwrites any True that the catalogue pass left editable.
                    ' After this case the predefined cell is off and grey, whatever the catalogue
                    ' was.
                    dgRow.Cells.Item("colPredefinedValue").Value = False
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    ' colCatalog is cleared after the catalogue pass has already read it. Take a
                    ' K0001 row that arrives with catalogue "K4220". It takes Case Else above,
                    ' gets tooltip "K4220: ..." and a grey predefined cell, and only then loses
                    ' the catalogue here.
                    dgRow.Cells.Item("colCatalog").Value = ""
                    dgRow.Cells.Item("colCatalog").Style.BackColor = Color.LightGray
                    ' Locking the catalogue means the catalogue pass sees "" for this row on later
                    ' runs. Case "" then briefly unlocks the predefined cell, and this case locks
                    ' it again within the same run.
                    dgRow.Cells.Item("colCatalog").ReadOnly = True

                    ' The source is stored as the enum member's name text, not its numeric value.
                    dgRow.Cells.Item("colWhereFrom").Value = classKeyField.EnumWhereFromValues.PCD_DIM.ToString
                    dgRow.Cells.Item("colWhereFrom").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colWhereFrom").ReadOnly = True

                ' K0002 repeats the K0001 case step for step, including the source text "PCD_DIM".
                ' Both keys end with identical cell values and locks.
                Case "K0002"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colMandatory").Value = True
                    dgRow.Cells.Item("colMandatory").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colMandatory").ReadOnly = True

                    dgRow.Cells.Item("colPredefinedValue").Value = False
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    dgRow.Cells.Item("colCatalog").Value = ""
                    dgRow.Cells.Item("colCatalog").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colCatalog").ReadOnly = True

                    dgRow.Cells.Item("colWhereFrom").Value = classKeyField.EnumWhereFromValues.PCD_DIM.ToString
                    dgRow.Cells.Item("colWhereFrom").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colWhereFrom").ReadOnly = True

                ' K0004 gets the same full lock as K0001, except that the value source is fixed to
                ' FromPCM instead of Predefined.
                Case "K0004"
                    ' K0004 locks status, mandatory, predefined value and catalogue exactly as
                    ' K0001 does. The only difference is the colWhereFrom text written below.
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True


                    dgRow.Cells.Item("colMandatory").Value = True
                    dgRow.Cells.Item("colMandatory").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colMandatory").ReadOnly = True

                    dgRow.Cells.Item("colPredefinedValue").Value = False
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    dgRow.Cells.Item("colCatalog").Value = ""
                    dgRow.Cells.Item("colCatalog").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colCatalog").ReadOnly = True

                    ' ToString on the enum member yields its name, so the cell receives the text
                    ' "SYST". K0100 gets the same text.
                    dgRow.Cells.Item("colWhereFrom").Value = classKeyField.EnumWhereFromValues.SYST.ToString
                    dgRow.Cells.Item("colWhereFrom").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colWhereFrom").ReadOnly = True

                ' Status and mandatory stay editable for K0005. Only the predefined value is
                ' switched off, and the catalogue is fixed to K4220.
                Case "K0005"

                    ' K0005's predefined value ends False and locked, whatever the catalogue pass
                    ' decided. It cannot be ticked even on a run where the catalogue was still
                    ' empty and Case "" had just unlocked it.
                    dgRow.Cells.Item("colPredefinedValue").Value = False
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    ' Trace this over two runs, starting with an empty catalogue. In run one, Case
                    ' "" sets the tooltip to "" and leaves the predefined cell AntiqueWhite and
                    ' editable for a moment. This case then locks it grey and writes "K4220". In
                    ' run two, the catalogue pass reads "K4220", takes Case Else, sets the tooltip
                    ' to "K4220: " plus the looked-up text and locks the cell again. From then on
                    ' both passes agree.
                    dgRow.Cells.Item("colCatalog").Value = "K4220"
                    dgRow.Cells.Item("colCatalog").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colCatalog").ReadOnly = True

                    ' This flag set is the one most keys in this method use: NotCalcPartNo,
                    ' FromMeasEnvDef, FromMachineTable, FromQmp and FromInspPlanDef True, the rest
                    ' False. Before moving a key into a shared list, compare the flags of each
                    ' case below against this set one by one.
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=False, PreDefined:=False, FromQmp:=True,
                                                     FromInspPlanDef:=True, AddDatasetDependently:=False)


                ' These keys get no locks, only the common flag set, so the user can still change
                ' status, mandatory, predefined value and catalogue.
                Case "K0006", "K0007", "K0008", "K0009", "K0010", "K0011", "K0012", "K0013", "K0014", "K0016", "K0017",
                        "K0020", "K0021", "K0053", "K0054", "K0055", "K0056", "K0057", "K0058", "K0059", "K0060", "K0080",
                        "K0081"

                    ' For these keys, catalogue and predefined value are left entirely to the
                    ' catalogue pass. Choosing a catalogue locks the predefined value on the next
                    ' run, and clearing it unlocks the cell again. VB runs only the first Case
                    ' whose list matches, so a key added here that already appears in an earlier
                    ' Case keeps that earlier case's rules.
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=False, PreDefined:=False, FromQmp:=True,
                                                     FromInspPlanDef:=True, AddDatasetDependently:=False)

                ' K0015 differs from the plain keys above only in that its predefined value is
                ' forced on and locked.
                Case "K0015"
                    ' Forcing True here overrides both branches of the catalogue pass. With an
                    ' empty catalogue, Case "" unlocks the cell and this line locks it again. With
                    ' a catalogue set, the cell was already locked, and its value is now set to
                    ' True as well.
                    dgRow.Cells.Item("colPredefinedValue").Value = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=False, PreDefined:=False, FromQmp:=True,
                                                     FromInspPlanDef:=True, AddDatasetDependently:=False)

                ' K0061 follows the K0005 pattern with its own fixed catalogue, as do K0062 and
                ' K0063 below.
                Case "K0061"

                    ' The catalogue is fixed to "K4270" for K0061. As with K0005, the tooltip for
                    ' this code appears only from the second run on.
                    dgRow.Cells.Item("colPredefinedValue").Value = False
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    dgRow.Cells.Item("colCatalog").Value = "K4270"
                    dgRow.Cells.Item("colCatalog").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colCatalog").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=False, PreDefined:=False, FromQmp:=True,
                                                     FromInspPlanDef:=True, AddDatasetDependently:=False)

                Case "K0062"

                    ' K0062 matches K0061 line for line, except that the catalogue is fixed to
                    ' "K4280".
                    dgRow.Cells.Item("colPredefinedValue").Value = False
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    dgRow.Cells.Item("colCatalog").Value = "K4280"
                    dgRow.Cells.Item("colCatalog").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colCatalog").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=False, PreDefined:=False, FromQmp:=True,
                                                     FromInspPlanDef:=True, AddDatasetDependently:=False)

                Case "K0063"

                    ' K0063 matches K0061 line for line, except that the catalogue is fixed to
                    ' "K4290".
                    dgRow.Cells.Item("colPredefinedValue").Value = False
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    dgRow.Cells.Item("colCatalog").Value = "K4290"
                    dgRow.Cells.Item("colCatalog").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colCatalog").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=False, PreDefined:=False, FromQmp:=True,
                                                     FromInspPlanDef:=True, AddDatasetDependently:=False)

                ' K0100 ends in the same state as K0004: status, mandatory, predefined value and
                ' catalogue locked, and the source text "SYST".
                Case "K0100"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colMandatory").Value = True
                    dgRow.Cells.Item("colMandatory").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colMandatory").ReadOnly = True

                    dgRow.Cells.Item("colPredefinedValue").Value = False
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    dgRow.Cells.Item("colCatalog").Value = ""
                    dgRow.Cells.Item("colCatalog").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colCatalog").ReadOnly = True

                    dgRow.Cells.Item("colWhereFrom").Value = classKeyField.EnumWhereFromValues.SYST.ToString
                    dgRow.Cells.Item("colWhereFrom").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colWhereFrom").ReadOnly = True

                ' Status and mandatory are locked on for both keys. The source flags then differ
                ' between them in the inner switch.
                Case "K1001", "K1002"

                    ' Status and mandatory are written before the inner switch, so both keys share
                    ' the same lock steps. Only the RemoveItemsFromComboBoxWhereFrom call differs
                    ' between them.
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colMandatory").Value = True
                    dgRow.Cells.Item("colMandatory").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colMandatory").ReadOnly = True

                    ' This inner switch exists only for FromInspPlanDef, which is True for K1001
                    ' and False for K1002. K1001, K1002 and K1004 are the only keys in this method
                    ' that pass NotCalcPartNo as False.
                    Select Case CStr(dgRow.Cells.Item("colKey").Value)
                        ' CStr turns the Object value into text for this comparison. Option
                        ' Compare Text applies here too, so "k1001" takes this branch. The outer
                        ' case admits only K1001 and K1002, so Case Else below is reached for
                        ' K1002 alone, in any letter case.
                        Case "K1001"
                            RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=False, FromPartDef:=False,
                                                             FromMeasEnvDef:=True, FromMachineTable:=True,
                                                             FromInspCharDef:=True, PreDefined:=False, FromQmp:=True,
                                                             FromInspPlanDef:=True, AddDatasetDependently:=False)
                        Case Else
                            RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=False, FromPartDef:=False,
                                                             FromMeasEnvDef:=True, FromMachineTable:=True,
                                                             FromInspCharDef:=True, PreDefined:=False, FromQmp:=True,
                                                             FromInspPlanDef:=False, AddDatasetDependently:=False)
                    End Select


                ' K1004 locks status only. Unlike K1001 and K1002, it leaves mandatory to the
                ' user.
                Case "K1004"

                    ' K1004 forces status on and locks it. Mandatory, predefined value and
                    ' catalogue are left to the user and the catalogue pass. Its flags equal
                    ' K1001's: NotCalcPartNo False, and FromInspCharDef and FromInspPlanDef True.
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=False, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)


                ' No key in this list gets a cell lock. Status, mandatory, predefined value and
                ' catalogue stay as the user left them, subject only to the catalogue pass. The
                ' flags passed equal those of the K0006 group.
                Case "K1003", "K1005", "K1007", "K1008", "K1009", "K1011", "K1014", "K1021", "K1022", "K1031", "K1032",
                        "K1041", "K1042", "K1043", "K1050", "K1051", "K1052", "K1053", "K1054", "K1061", "K1062", "K1071",
                        "K1072", "K1081", "K1082", "K1083", "K1085", "K1086", "K1087", "K1100", "K1101", "K1102", "K1103",
                        "K1104", "K1110", "K1111", "K1201", "K1202", "K1203", "K1206", "K1209", "K1210", "K1221", "K1222",
                        "K1230", "K1302", "K1303", "K1311", "K1341", "K1343", "K1344", "K1800", "K1801", "K1810", "K1811",
                        "K1812", "K1820", "K1821", "K1822", "K1830", "K1831", "K1832", "K1840", "K1841", "K1842", "K1850",
                        "K1851", "K1852", "K1860", "K1861", "K1862", "K1870", "K1871", "K1872", "K1880", "K1881", "K1882",
                        "K1880", "K1881", "K1882", "K1890", "K1891"

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=False, PreDefined:=False, FromQmp:=True,
                                                     FromInspPlanDef:=True, AddDatasetDependently:=False)


                ' These are the only keys in this method that pass AddDatasetDependently as True.
                Case "K1091", "K1092"

                    ' Besides AddDatasetDependently, K1091 and K1092 also turn FromInspCharDef on,
                    ' compared with the K1003 list above. No cell is locked.
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=True, PreDefined:=False, FromQmp:=True,
                                                     FromInspPlanDef:=True, AddDatasetDependently:=True)

                ' K1892 adds FromPartDef and FromInspCharDef to the common flag set.
                Case "K1892"
                    ' The call is identical to the one for K2114, K2115, K2882 and K5002, which
                    ' lock no cell either, so these keys end in the same state.
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=True, PreDefined:=False, FromQmp:=True,
                                                     FromInspPlanDef:=True, AddDatasetDependently:=False)


                ' K1010 follows the K0015 pattern: predefined value forced on and locked, common
                ' flags.
                Case "K1010"
                    ' As with K0015, True overrides whatever the catalogue pass set. The cell
                    ' stays locked even on runs where the catalogue is empty.
                    dgRow.Cells.Item("colPredefinedValue").Value = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=False, PreDefined:=False, FromQmp:=True,
                                                     FromInspPlanDef:=True, AddDatasetDependently:=False)

                ' These keys use the common flag set plus FromInspCharDef.
                Case "K1231", "K1232", "K1802"
                    ' No cell is locked. Compared with the K1003 list, only FromInspCharDef
                    ' changes, from False to True.
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=True, PreDefined:=False, FromQmp:=True,
                                                     FromInspPlanDef:=True, AddDatasetDependently:=False)

                ' K1900 forces status on and locks it, then passes the same flags as the K1003
                ' list.
                Case "K1900"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=False, PreDefined:=False, FromQmp:=True,
                                                     FromInspPlanDef:=True, AddDatasetDependently:=False)


                ' K1997 passes PreDefined True and FromInspPlanDef False, unlike the keys around
                ' it.
                Case "K1997"

                    ' No cell is locked for K1997. Only the flags set it apart from its
                    ' neighbours: FromPartDef, FromInspCharDef and PreDefined are also on.
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True,
                                                     FromInspCharDef:=True, PreDefined:=True, FromQmp:=True,
                                                     FromInspPlanDef:=False, AddDatasetDependently:=False)

                ' K2001 locks status and mandatory on and turns FromMeasEnvDef off.
                Case "K2001"

                    ' K2001 through K2016 share one flag set, with FromMeasEnvDef off and
                    ' FromInspCharDef on; K2002 and K2008 are the exceptions. What separates the
                    ' others is which of status, mandatory and predefined value get locked.
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colMandatory").Value = True
                    dgRow.Cells.Item("colMandatory").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colMandatory").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                Case "K2002"

                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colMandatory").Value = True
                    dgRow.Cells.Item("colMandatory").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colMandatory").ReadOnly = True

                    ' This is the only call in this method with FromQmp False. Otherwise K2002
                    ' matches K2001.
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=False, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)
                ' K2003 passes the K2001 flags but locks nothing, so status and mandatory remain
                ' editable.
                Case "K2003"

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' Status and predefined value are both forced on and locked. The flags match
                ' K2001.
                Case "K2004", "K2005", "K2006"
                    ' The catalogue pass may have unlocked the predefined cell moments earlier on
                    ' this same row. Locking it again here is what keeps it grey and ticked.
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colPredefinedValue").Value = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K2007 locks only the predefined value on, and status and mandatory stay with the
                ' user. K2015 and K2016 below do exactly the same.
                Case "K2007"
                    dgRow.Cells.Item("colPredefinedValue").Value = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                Case "K2008"
                    ' Status and predefined value are locked on as for K2004, and colWhereFrom is
                    ' also frozen below.
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colPredefinedValue").Value = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    ' colWhereFrom is locked here without being given a value, so it keeps
                    ' whatever it held when the method ran. The flags are still passed after the
                    ' lock, because ReadOnly only blocks user edits and not code.
                    dgRow.Cells.Item("colWhereFrom").ReadOnly = True
                    dgRow.Cells.Item("colWhereFrom").Style.BackColor = Color.LightGray

                    ' Compared with K2001, K2008 also turns on FromPartDef and PreDefined and
                    ' turns off FromInspPlanDef. The other flags match.
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=True, FromQmp:=True, FromInspPlanDef:=False,
                                                     AddDatasetDependently:=False)

                ' K2009 is step for step the same as K2004 to K2006: status and predefined value
                ' locked on, with K2001 flags.
                Case "K2009"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colPredefinedValue").Value = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)
                ' K2015 repeats K2007 exactly: predefined value locked on, with K2001 flags.
                Case "K2015"
                    dgRow.Cells.Item("colPredefinedValue").Value = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K2016 is again identical to K2007 and K2015.
                Case "K2016"
                    dgRow.Cells.Item("colPredefinedValue").Value = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                Case "K2020"
                    dgRow.Cells.Item("colStatus").Value = True

                    ' The flags match K1892 and K2114: FromPartDef and FromInspCharDef are on as
                    ' well as FromMeasEnvDef.
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K2022 locks status on. Its flags match K2030, K2031 and the K2101 group:
                ' FromPartDef on, FromMeasEnvDef off.
                Case "K2022"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' Status is locked on and the predefined value is locked off. Unlike K2060 to
                ' K2068, mandatory and catalogue are not touched.
                Case "K2030", "K2031"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colPredefinedValue").Value = False
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    ' This is locked like K2008, with the current source value kept, but the
                    ' predefined value is forced off rather than on.
                    dgRow.Cells.Item("colWhereFrom").ReadOnly = True
                    dgRow.Cells.Item("colWhereFrom").Style.BackColor = Color.LightGray

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' No cell is locked. These keys differ from the K1003 list only in that
                ' FromInspCharDef is on. They make the same call as K1231, K1232 and K1802.
                Case "K2043", "K2092", "K2093", "K2095", "K2096", "K2097"

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' These keys lock status, predefined value and catalogue like K0001, but force
                ' mandatory off. colWhereFrom is locked without a new value, so its current value
                ' stays. Unlike the fully locked keys, they still pass flags, here with
                ' FromInspPlanDef False.
                Case "K2060", "K2061", "K2062", "K2063", "K2064", "K2065", "K2066", "K2067", "K2068"

                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colMandatory").Value = False
                    dgRow.Cells.Item("colMandatory").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colMandatory").ReadOnly = True

                    dgRow.Cells.Item("colPredefinedValue").Value = False
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    ' The catalogue is cleared after the catalogue pass has read it. A row that
                    ' arrived with a catalogue keeps that catalogue's tooltip until the next run,
                    ' when Case "" clears it. The predefined cell is locked by this case either
                    ' way.
                    dgRow.Cells.Item("colCatalog").Value = ""
                    dgRow.Cells.Item("colCatalog").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colCatalog").ReadOnly = True


                    dgRow.Cells.Item("colWhereFrom").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colWhereFrom").ReadOnly = True

                    ' Apart from PreDefined and AddDatasetDependently, FromInspPlanDef is the only
                    ' flag turned off here. Every other flag is on.
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=False,
                                                     AddDatasetDependently:=False)

                ' K2100 passes PreDefined True without locking any cell. K2130 and K2131 pass the
                ' same flags, and K2120 and K2121 do too but also lock status and predefined value
                ' on.
                Case "K2100"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=True, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)
                ' These keys lock status on and pass the K2022 flags.
                Case "K2101", "K2110", "K2111", "K2112", "K2113"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)
                ' K2114 and K2115 lock nothing and pass the same flags as K1892.
                Case "K2114", "K2115"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                Case "K2120", "K2121"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colPredefinedValue").Value = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=True, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                Case "K2130", "K2131"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=True, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                Case "K2142"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    ' K2142 clears and locks the catalogue but does not touch the predefined cell.
                    ' Take a row that arrives with "K4220". The catalogue pass locks the
                    ' predefined cell grey, and then this line clears the catalogue. The
                    ' predefined cell stays locked until the next run, when Case "" unlocks it and
                    ' paints it AntiqueWhite.
                    dgRow.Cells.Item("colCatalog").Value = ""
                    dgRow.Cells.Item("colCatalog").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colCatalog").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K2202 through K2222 all pass FromMachineTable False, and all of them pass
                ' PreDefined True except K2203.
                Case "K2202"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=False, FromInspCharDef:=True,
                                                     PreDefined:=True, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K2203 and K2243 to K2246 turn off both FromMachineTable and FromInspCharDef.
                Case "K2203"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=False, FromInspCharDef:=False,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K2205 is identical to K2202: status locked on, FromMachineTable off and
                ' PreDefined on. K2211 to K2213 and K2220 to K2222 below repeat the same steps.
                Case "K2205"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=False, FromInspCharDef:=True,
                                                     PreDefined:=True, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)
                Case "K2211", "K2212", "K2213"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=False, FromInspCharDef:=True,
                                                     PreDefined:=True, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                Case "K2220", "K2221", "K2222"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=False, FromInspCharDef:=True,
                                                     PreDefined:=True, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                Case "K2243", "K2244", "K2245", "K2246"

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=False, FromInspCharDef:=False,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K2281 keeps FromInspCharDef off like K2203 but turns FromMachineTable back on.
                ' It locks no cell.
                Case "K2281"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=False,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)


                ' These keys use the common flag set, with FromMeasEnvDef True and FromInspCharDef
                ' False.
                Case "K2301", "K2302", "K2303", "K2311", "K2312", "K2320", "K2401", "K2402", "K2403"

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=False,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K2404 locks status on. Its flags are the common set used by the K2301 group
                ' around it.
                Case "K2404"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=False,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' No cell is locked for these keys. The call is the same common set as for K2301
                ' to K2403.
                Case "K2406", "K2407", "K2408", "K2409", "K2410", "K2411", "K2415", "K2434", "K2440", "K2505", "K2506"

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=False,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K2630 differs from the plain K2406 list only by the status lock.
                Case "K2630"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True


                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=False,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' No cell is locked for these keys, and the call is the common flag set again.
                Case "K2802", "K2810", "K2812", "K2820", "K2822", "K2830", "K2832", "K2840", "K2842", "K2850", "K2852",
                        "K2860", "K2862", "K2870", "K2872", "K2880", "K2890", "K2892"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=False,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                    ' Although indented deeper, this Case belongs to the outer key switch like the
                    ' others. K2882 passes the K1892 flags, not those of the K2802 list just
                    ' above.
                    Case "K2882"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                    ' K2900 also belongs to the outer key switch. It locks status on and passes
                    ' the common flags, like K2630.
                    Case "K2900"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=False,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K2991 repeats the full K0001 lock, except that mandatory is forced off.
                Case "K2991"

                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colMandatory").Value = False
                    dgRow.Cells.Item("colMandatory").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colMandatory").ReadOnly = True

                    dgRow.Cells.Item("colPredefinedValue").Value = False
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    dgRow.Cells.Item("colCatalog").Value = ""
                    dgRow.Cells.Item("colCatalog").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colCatalog").ReadOnly = True


                    ' The source text written here is "PCD_DIM". Like K0001, K0002, K0004 and
                    ' K0100, K2991 makes no RemoveItemsFromComboBoxWhereFrom call.
                    dgRow.Cells.Item("colWhereFrom").Value = classKeyField.EnumWhereFromValues.PCD_DIM.ToString
                    dgRow.Cells.Item("colWhereFrom").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colWhereFrom").ReadOnly = True

                ' K5001 passes every flag True except AddDatasetDependently.
                Case "K5001"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=True, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K5002 is K5001 with PreDefined off. No cell is locked for either key.
                Case "K5002"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=True,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' Only NotCalcPartNo, FromMachineTable, FromQmp and FromInspPlanDef stay True for
                ' these keys.
                Case "K5101", "K5102", "K5103", "K5111", "K5112", "K5113"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=False, FromMachineTable:=True, FromInspCharDef:=False,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' The predefined value is forced on and locked, and FromInspCharDef is added to
                ' the common set.
                Case "K8010", "K8110"
                    dgRow.Cells.Item("colPredefinedValue").Value = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' FromMachineTable is False here and for K8500 to K8503. K8010, K8110 and K8504
                ' onward keep it True.
                Case "K8011", "K8012", "K8013", "K8014", "K8015", "K8111", "K8112", "K8113", "K8114", "K8115"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=False, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                Case "K8500"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=False, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K8501 locks both status and predefined value on. K8500 locks only status, and
                ' K8503 locks only the predefined value, all with the same flags.
                Case "K8501"
                    dgRow.Cells.Item("colStatus").Value = True
                    dgRow.Cells.Item("colStatus").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colStatus").ReadOnly = True

                    dgRow.Cells.Item("colPredefinedValue").Value = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=False, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' K8502 locks nothing and passes the K8011 flags.
                Case "K8502"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=False, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                Case "K8503"
                    dgRow.Cells.Item("colPredefinedValue").Value = True
                    dgRow.Cells.Item("colPredefinedValue").Style.BackColor = Color.LightGray
                    dgRow.Cells.Item("colPredefinedValue").ReadOnly = True

                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=False, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

                ' No cell is locked here. With FromMachineTable back on, these keys make the same
                ' call as K8010 and K8110, which also lock the predefined value on.
                Case "K8504", "K8505", "K8507", "K8520", "K8521", "K8522", "K8523", "K8600", "K8610", "K8611", "K8612",
                        "K8613"
                    RemoveItemsFromComboBoxWhereFrom(row:=dgRow, NotCalcPartNo:=True, FromPartDef:=False,
                                                     FromMeasEnvDef:=True, FromMachineTable:=True, FromInspCharDef:=True,
                                                     PreDefined:=False, FromQmp:=True, FromInspPlanDef:=True,
                                                     AddDatasetDependently:=False)

            End Select

        Next
    End Sub

#End Region

End Class
