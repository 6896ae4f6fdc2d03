' Sets up the security form when it opens, so that the checked radio button and the visible tabs
' match the security flags stored in tblpersistent2 and what the installation is allowed to use.
' Control branches first on bolisregistered, then on intDatabase: 1 reads through
' cmdTurnOnSecurityBRD and daTurnOnSecurityBRD on cnnhomebrd, and 2 reads through
' cmdTurnOnSecurity and daTurnOnSecurity on cnnhome. Registered setups also branch on
' intSystemBRBAFSetting and on the intACHlicense or intBPPlicense count. If a stored UAC choice is
' not covered by the license, all three flags are written back as false. Every value the form
' reads, such as the license counts, the connections and rstTblPersistent2, must already be set
' before the form loads.
Imports System.Windows.Forms
Imports System.Data.OleDb

Imports System.Drawing.Printing

Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once, when the form loads. The whole body sits in one Try, so any failure ends in a
    ''' single message box. One such failure is tblpersistent2 returning no rows, where Rows(0)
    ''' throws. Another is a DBNull flag that cannot convert to Boolean. Clearing
    ''' bolUpdateSecurityonAccount is the last statement in the Try, so it happens only when every
    ''' step succeeds. The numeric label on each statement lets Err.Erl in the Catch report the last
    ''' label reached. dsTurnOnSecurity is created anew on each load so that Fill builds a fresh
    ''' Tables(0), and Rows(0) is the row from this read.
    ''' </summary>
    Private Sub frmSecurity_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
590:    Try
595:        dsTurnOnSecurity = New System.Data.DataSet

600:        If bolisregistered = True Then
                ' Display only the BRBAF which the client is able to access
605:            Select Case intSystemBRBAFSetting
                    ' This first pass, done before any flags are read, decides only which controls
                    ' may appear. Setting 1 hides UltraTabControl2 and shows Roles and
                    ' Permissions. Setting 2 checks the license count that matches the
                    ' transmission mode. When bolTransmittingwithACHorPosPay is True,
                    ' intACHlicense must be at least 3; otherwise intBPPlicense must be at least
                    ' 2. For example, intACHlicense = 2 fails, so Roles, Permissions, the
                    ' segregation label and pictures, and both UAC radios are hidden, the radios
                    ' are also disabled, and UltraTabControl2 is left untouched. A setting other
                    ' than 1 or 2 changes nothing here. The per-database code below can still show
                    ' these controls again.
                    Case 1
610:                    UltraTabControl2.Visible = False 'Hide the Banks tab
615:                    UltraTabControl1.Tabs("Roles").Visible = True
620:                    UltraTabControl1.Tabs("Permissions").Visible = True
625:                Case 2
630:                    If bolTransmittingwithACHorPosPay = True Then
635:                        If intACHlicense >= 3 Then
640:                            UltraTabControl2.Visible = False 'Hide the Banks tab
645:                            UltraTabControl1.Tabs("Roles").Visible = True
650:                            UltraTabControl1.Tabs("Permissions").Visible = True
655:                        Else
660:                            UltraTabControl1.Tabs("Roles").Visible = False
665:                            UltraTabControl1.Tabs("Permissions").Visible = False
670:                            rdUACPrompt.Enabled = False
675:                            rdUACWindowsAuth.Enabled = False
680:                            UltraLabel5.Visible = False
685:                            picSegregationIntegrated.Visible = False
690:                            picSegregationPrompt.Visible = False
695:                            rdUACPrompt.Visible = False
700:                            rdUACWindowsAuth.Visible = False
705:                        End If
710:                    Else
715:                        If intBPPlicense >= 2 Then
720:                            UltraTabControl2.Visible = False 'Hide the Banks tab
725:                            UltraTabControl1.Tabs("Roles").Visible = True
730:                            UltraTabControl1.Tabs("Permissions").Visible = True
735:                        Else
740:                            UltraTabControl1.Tabs("Roles").Visible = False
745:                            UltraTabControl1.Tabs("Permissions").Visible = False
750:                            rdUACPrompt.Enabled = False
755:                            rdUACWindowsAuth.Enabled = False
760:                            UltraLabel5.Visible = False
765:                            picSegregationIntegrated.Visible = False
770:                            picSegregationPrompt.Visible = False
775:                            rdUACPrompt.Visible = False
780:                            rdUACWindowsAuth.Visible = False
785:                        End If
790:                    End If

795:            End Select

800:            Select Case intDatabase
                    ' This is the Access path for registered installations. The three flags come
                    ' from the first row and are read as a tuple: (fldRequireDesktopLogin,
                    ' fldAllowDomainIDandPassword, fldDisableRecordDeletions). (F,F,F) checks
                    ' rdNoSecurity, (F,F,T) checks rdAccountPrompt and (F,T,T) checks
                    ' rdWindowsAuth. Each of these three hides Roles and Permissions without any
                    ' license check. Only the two tuples with fldRequireDesktopLogin True go
                    ' through the license tests below. A tuple outside these five, such as (T,F,F)
                    ' or (F,T,F), matches no branch. In that case no radio is checked and the tab
                    ' visibility from the first pass stays. The reset updates below reuse this
                    ' same command object, so they run on cnnhomebrd.
                    Case 1 ' The Access Database is used for BRD
                        ' Enable 'No Security' as default
805:                    cmdTurnOnSecurityBRD.Connection = cnnhomebrd
                        ' Find the current setting for security
                        ' Banking Systems
810:                    cmdTurnOnSecurityBRD.CommandText = "select fldRequireDesktopLogin, fldDisableRecordDeletions, " & _
                            "fldAllowDomainIDandPassword, fldPers2bool9 from tblpersistent2"
815:                    daTurnOnSecurityBRD.SelectCommand = cmdTurnOnSecurityBRD
820:                    daTurnOnSecurityBRD.Fill(dsTurnOnSecurity)


825:                    bolSecurityOn = dsTurnOnSecurity.Tables(0).Rows(0)("fldRequireDesktopLogin")
830:                    bolStoreWindowsInfo = dsTurnOnSecurity.Tables(0).Rows(0)("fldAllowDomainIDandPassword")
835:                    bolRecordDeletions = dsTurnOnSecurity.Tables(0).Rows(0)("fldDisableRecordDeletions")

840:                    If bolSecurityOn = False And bolStoreWindowsInfo = False And _
                            bolRecordDeletions = False Then
845:                        rdNoSecurity.Checked = True
850:                        UltraTabControl1.Tabs("Roles").Visible = False
855:                        UltraTabControl1.Tabs("Permissions").Visible = False
860:                    ElseIf bolSecurityOn = False And bolStoreWindowsInfo = False And _
                            bolRecordDeletions = True Then
865:                        rdAccountPrompt.Checked = True
870:                        UltraTabControl1.Tabs("Roles").Visible = False
875:                        UltraTabControl1.Tabs("Permissions").Visible = False
880:                    ElseIf bolSecurityOn = False And bolStoreWindowsInfo = True And _
                            bolRecordDeletions = True Then
885:                        rdWindowsAuth.Checked = True
890:                        UltraTabControl1.Tabs("Roles").Visible = False
895:                        UltraTabControl1.Tabs("Permissions").Visible = False
900:                    ElseIf bolSecurityOn = True And bolStoreWindowsInfo = False And _
                            bolRecordDeletions = True Then
905:                        Select Case intSystemBRBAFSetting
                                ' This branch handles the stored tuple (T,F,T), shown as
                                ' rdUACPrompt. Setting 1 accepts it with no license check and
                                ' enables both UAC radios. Setting 2 repeats the license test from
                                ' the first pass. When it passes, the label, pictures and radios
                                ' hidden there are made visible and enabled again before
                                ' rdUACPrompt is checked. When it fails, the user is told,
                                ' rdNoSecurity is checked, and the update writes False to all
                                ' three flags. The update has no WHERE clause, so it changes every
                                ' row of tblpersistent2, and the next load reads (F,F,F). The
                                ' message appears before ExecuteNonQuery, so if the update throws,
                                ' the screen shows None while the table keeps its old values. Any
                                ' other setting checks no radio.
                                Case 1
910:                                rdUACPrompt.Enabled = True
915:                                rdUACWindowsAuth.Enabled = True
920:                                rdUACPrompt.Checked = True
925:                                UltraTabControl1.Tabs("Roles").Visible = True
930:                                UltraTabControl1.Tabs("Permissions").Visible = True
935:                            Case 2
940:                                If bolTransmittingwithACHorPosPay = True Then
945:                                    If intACHlicense >= 3 Then
950:                                        UltraLabel5.Visible = True
955:                                        picSegregationIntegrated.Visible = True
960:                                        picSegregationPrompt.Visible = True
965:                                        rdUACPrompt.Visible = True
970:                                        rdUACWindowsAuth.Visible = True
975:                                        rdUACPrompt.Enabled = True
980:                                        rdUACWindowsAuth.Enabled = True
985:                                        rdUACPrompt.Checked = True
990:                                        UltraTabControl1.Tabs("Roles").Visible = True
995:                                        UltraTabControl1.Tabs("Permissions").Visible = True
1000:                                   Else
1005:                                       MessageBox.Show("You have selected a security option that is not available with " & _
                                            "your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")
1010:                                       rdUACPrompt.Checked = False
1015:                                       rdNoSecurity.Checked = True
1020:                                       UltraTabControl1.Tabs("Roles").Visible = False
1025:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1030:                                       cmdTurnOnSecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = " & _
                                             "False, fldAllowDomainIDandPassword = False, fldDisableRecordDeletions = False"
1035:                                       cmdTurnOnSecurityBRD.ExecuteNonQuery()
1040:                                   End If
1045:                               Else
1050:                                   If intBPPlicense >= 2 Then
1055:                                       UltraLabel5.Visible = True
1060:                                       picSegregationIntegrated.Visible = True
1065:                                       picSegregationPrompt.Visible = True
1070:                                       rdUACPrompt.Visible = True
1075:                                       rdUACWindowsAuth.Visible = True
1080:                                       rdUACPrompt.Enabled = True
1085:                                       rdUACWindowsAuth.Enabled = True
1090:                                       rdUACPrompt.Checked = True
1095:                                       UltraTabControl1.Tabs("Roles").Visible = True
1100:                                       UltraTabControl1.Tabs("Permissions").Visible = True
1105:                                   Else
1110:                                       MessageBox.Show("You have selected a security option that is not available with " & _
                                            "your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")
1115:                                       rdUACPrompt.Checked = False
1120:                                       rdNoSecurity.Checked = True
1125:                                       UltraTabControl1.Tabs("Roles").Visible = False
1130:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1135:                                       cmdTurnOnSecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = " & _
                                             "False, fldAllowDomainIDandPassword = False, fldDisableRecordDeletions = False"
1140:                                       cmdTurnOnSecurityBRD.ExecuteNonQuery()
1145:                                   End If
1150:                               End If
1155:                       End Select

1160:                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = True And _
                            bolRecordDeletions = True Then
1165:                       Select Case intSystemBRBAFSetting
                                ' This branch handles the stored tuple (T,T,T), shown as
                                ' rdUACWindowsAuth. Unlike the (T,F,T) branch above, setting 1
                                ' here also makes the segregation label, pictures and both UAC
                                ' radios visible, not only enabled. Setting 2 applies the same
                                ' license test and the same reset to None. The update writes
                                ' Access's False literal through cmdTurnOnSecurityBRD, where the
                                ' SQL Server path writes 0. The two branches differ only in which
                                ' radio ends up checked and in the visibility steps for setting 1.
                                ' A change to the license rule or to the reset must therefore be
                                ' made in both branches, in all four of their Case 2 arms.
                                Case 1
1170:                               UltraLabel5.Visible = True
1175:                               picSegregationIntegrated.Visible = True
1180:                               picSegregationPrompt.Visible = True
1185:                               rdUACPrompt.Visible = True
1190:                               rdUACWindowsAuth.Visible = True
1195:                               rdUACPrompt.Enabled = True
1200:                               rdUACWindowsAuth.Enabled = True
1205:                               rdUACPrompt.Enabled = True
1210:                               rdUACWindowsAuth.Checked = True
1215:                               UltraTabControl1.Tabs("Roles").Visible = True
1220:                               UltraTabControl1.Tabs("Permissions").Visible = True
1225:                           Case 2
1230:                               If bolTransmittingwithACHorPosPay = True Then
1235:                                   If intACHlicense >= 3 Then
1240:                                       UltraLabel5.Visible = True
1245:                                       picSegregationIntegrated.Visible = True
1250:                                       picSegregationPrompt.Visible = True
1255:                                       rdUACPrompt.Visible = True
1260:                                       rdUACWindowsAuth.Visible = True
1265:                                       rdUACPrompt.Enabled = True
1270:                                       rdUACWindowsAuth.Enabled = True
1275:                                       rdUACPrompt.Enabled = True
1280:                                       rdUACWindowsAuth.Checked = True
1285:                                       UltraTabControl1.Tabs("Roles").Visible = True
1290:                                       UltraTabControl1.Tabs("Permissions").Visible = True
1295:                                   Else
1300:                                       MessageBox.Show("You have selected a security option that is not available with " & _
                                            "your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")
1305:                                       rdUACPrompt.Checked = False
1310:                                       rdNoSecurity.Checked = True
1315:                                       UltraTabControl1.Tabs("Roles").Visible = False
1320:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1325:                                       cmdTurnOnSecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = " & _
                                             "False, fldAllowDomainIDandPassword = False, fldDisableRecordDeletions = False"
1330:                                       cmdTurnOnSecurityBRD.ExecuteNonQuery()
1335:                                   End If
1340:                               Else
1345:                                   If intBPPlicense >= 2 Then
1350:                                       UltraLabel5.Visible = True
1355:                                       picSegregationIntegrated.Visible = True
1360:                                       picSegregationPrompt.Visible = True
1365:                                       rdUACPrompt.Visible = True
1370:                                       rdUACWindowsAuth.Visible = True
1375:                                       rdUACPrompt.Enabled = True
1380:                                       rdUACWindowsAuth.Enabled = True
1385:                                       rdUACPrompt.Enabled = True
1390:                                       rdUACWindowsAuth.Checked = True
1395:                                       UltraTabControl1.Tabs("Roles").Visible = True
1400:                                       UltraTabControl1.Tabs("Permissions").Visible = True
1405:                                   Else
1410:                                       MessageBox.Show("You have selected a security option that is not available with " & _
                                            "your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")
1415:                                       rdUACPrompt.Checked = False
1420:                                       rdNoSecurity.Checked = True
1425:                                       UltraTabControl1.Tabs("Roles").Visible = False
1430:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1435:                                       cmdTurnOnSecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = " & _
                                             "False, fldAllowDomainIDandPassword = False, fldDisableRecordDeletions = False"
1440:                                       cmdTurnOnSecurityBRD.ExecuteNonQuery()
1445:                                   End If
1450:                               End If
1455:                       End Select
1460:                   End If
1465:               Case 2 ' The SQL Server Database is used for BRD
1470:                   cmdTurnOnSecurity.Connection = cnnhome
1475:                   UltraTabControl2.Visible = False 'Hide the Banks tab
                        ' Find the current setting for security
                        ' Banking Systems
1480:                   cmdTurnOnSecurity.CommandText = "select fldRequireDesktopLogin, fldDisableRecordDeletions, " & _
                            "fldAllowDomainIDandPassword, fldPers2bool9 from tblpersistent2"
1485:                   daTurnOnSecurity.SelectCommand = cmdTurnOnSecurity
1490:                   daTurnOnSecurity.Fill(dsTurnOnSecurity)
1495:                   bolSecurityOn = dsTurnOnSecurity.Tables(0).Rows(0)("fldRequireDesktopLogin")
1500:                   bolStoreWindowsInfo = dsTurnOnSecurity.Tables(0).Rows(0)("fldAllowDomainIDandPassword")
1505:                   bolRecordDeletions = dsTurnOnSecurity.Tables(0).Rows(0)("fldDisableRecordDeletions")
1510:                   Select Case intSystemBRBAFSetting
                            ' This is the SQL Server path for registered installations.
                            ' UltraTabControl2 is hidden here every time, whereas on the Access
                            ' path only the first pass can hide it. Here the license test wraps
                            ' the whole flag mapping. Setting 1, and setting 2 with a passing
                            ' license, map all five tuples directly to their radio. With a failing
                            ' license, the three non-UAC tuples still map normally, while (T,F,T)
                            ' and (T,T,T) show the message, check rdNoSecurity, and write 0 to
                            ' each flag in every row. After that, the failing ACH branch disables
                            ' and hides the UAC radios, label and pictures whatever tuple was
                            ' stored. The failing BPP branch only disables the two radios, leaving
                            ' them as the first pass set them.
                            Case 1
1515:                           If bolSecurityOn = False And bolStoreWindowsInfo = False And _
                                    bolRecordDeletions = False Then
1520:                               rdNoSecurity.Checked = True
1525:                               UltraTabControl1.Tabs("Roles").Visible = False
1530:                               UltraTabControl1.Tabs("Permissions").Visible = False
1535:                           ElseIf bolSecurityOn = False And bolStoreWindowsInfo = False And _
                                    bolRecordDeletions = True Then
1540:                               rdAccountPrompt.Checked = True
1545:                               UltraTabControl1.Tabs("Roles").Visible = False
1550:                               UltraTabControl1.Tabs("Permissions").Visible = False
1555:                           ElseIf bolSecurityOn = False And bolStoreWindowsInfo = True And _
                                    bolRecordDeletions = True Then
1560:                               rdWindowsAuth.Checked = True
1565:                               UltraTabControl1.Tabs("Roles").Visible = False
1570:                               UltraTabControl1.Tabs("Permissions").Visible = False
1575:                           ElseIf bolSecurityOn = True And bolStoreWindowsInfo = False And _
                                    bolRecordDeletions = True Then
1580:                               rdUACPrompt.Checked = True
1585:                               UltraTabControl1.Tabs("Roles").Visible = True
1590:                               UltraTabControl1.Tabs("Permissions").Visible = True
1595:                           ElseIf bolSecurityOn = True And bolStoreWindowsInfo = True And _
                                    bolRecordDeletions = True Then
1600:                               rdUACWindowsAuth.Checked = True
1605:                               UltraTabControl1.Tabs("Roles").Visible = True
1610:                               UltraTabControl1.Tabs("Permissions").Visible = True
1615:                           End If

1620:                       Case 2
1625:                           If bolTransmittingwithACHorPosPay = True Then

1630:                               If intACHlicense >= 3 Then
1635:                                   If bolSecurityOn = False And bolStoreWindowsInfo = False And _
                                            bolRecordDeletions = False Then
1640:                                       rdNoSecurity.Checked = True
1645:                                       UltraTabControl1.Tabs("Roles").Visible = False
1650:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1655:                                   ElseIf bolSecurityOn = False And bolStoreWindowsInfo = False And _
                                            bolRecordDeletions = True Then
1660:                                       rdAccountPrompt.Checked = True
1665:                                       UltraTabControl1.Tabs("Roles").Visible = False
1670:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1675:                                   ElseIf bolSecurityOn = False And bolStoreWindowsInfo = True And _
                                            bolRecordDeletions = True Then
1680:                                       rdWindowsAuth.Checked = True
1685:                                       UltraTabControl1.Tabs("Roles").Visible = False
1690:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1695:                                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = False And _
                                            bolRecordDeletions = True Then
1700:                                       rdUACPrompt.Checked = True
1705:                                       UltraTabControl1.Tabs("Roles").Visible = True
1710:                                       UltraTabControl1.Tabs("Permissions").Visible = True
1715:                                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = True And _
                                            bolRecordDeletions = True Then
1720:                                       rdUACWindowsAuth.Checked = True
1725:                                       UltraTabControl1.Tabs("Roles").Visible = True
1730:                                       UltraTabControl1.Tabs("Permissions").Visible = True
1735:                                   End If

1740:                               Else
                                        ' Only the min security is available. So there is no UAC option available
1745:                                   If bolSecurityOn = False And bolStoreWindowsInfo = False And _
                                           bolRecordDeletions = False Then
1750:                                       rdNoSecurity.Checked = True
1755:                                       UltraTabControl1.Tabs("Roles").Visible = False
1760:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1765:                                   ElseIf bolSecurityOn = False And bolStoreWindowsInfo = False And _
                                            bolRecordDeletions = True Then
1770:                                       rdAccountPrompt.Checked = True
1775:                                       UltraTabControl1.Tabs("Roles").Visible = False
1780:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1785:                                   ElseIf bolSecurityOn = False And bolStoreWindowsInfo = True And _
                                            bolRecordDeletions = True Then
1790:                                       rdWindowsAuth.Checked = True
1795:                                       UltraTabControl1.Tabs("Roles").Visible = False
1800:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1805:                                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = False And _
                                            bolRecordDeletions = True Then
1810:                                       MessageBox.Show("You have selected a security option that is not available with " & _
                                            "your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")
1815:                                       rdUACPrompt.Checked = False
1820:                                       rdNoSecurity.Checked = True
1825:                                       UltraTabControl1.Tabs("Roles").Visible = False
1830:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1835:                                       cmdTurnOnSecurity.CommandText = "Update tblpersistent2 set fldrequiredesktoplogin = 0, " & _
                                                "flddisablerecorddeletions = 0, fldallowdomainidandpassword = 0"
1840:                                       cmdTurnOnSecurity.ExecuteNonQuery()
1845:                                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = True And _
                                            bolRecordDeletions = True Then
1850:                                       MessageBox.Show("You have selected a security option that is not available with " & _
                                            "your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")
1855:                                       rdUACWindowsAuth.Checked = False
1860:                                       rdNoSecurity.Checked = True
1865:                                       UltraTabControl1.Tabs("Roles").Visible = False
1870:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1875:                                       cmdTurnOnSecurity.CommandText = "Update tblpersistent2 set fldrequiredesktoplogin = 0, " & _
                                                "flddisablerecorddeletions = 0, fldallowdomainidandpassword = 0"
1880:                                       cmdTurnOnSecurity.ExecuteNonQuery()
1885:                                   End If
1890:                                   rdUACPrompt.Enabled = False
1895:                                   rdUACWindowsAuth.Enabled = False
1900:                                   UltraLabel5.Visible = False
1905:                                   picSegregationIntegrated.Visible = False
1910:                                   picSegregationPrompt.Visible = False
1915:                                   rdUACPrompt.Visible = False
1920:                                   rdUACWindowsAuth.Visible = False
1925:                               End If
1930:                           Else

1935:                               If intBPPlicense >= 2 Then

1940:                                   If bolSecurityOn = False And bolStoreWindowsInfo = False And _
                                            bolRecordDeletions = False Then
1945:                                       rdNoSecurity.Checked = True
1950:                                       UltraTabControl1.Tabs("Roles").Visible = False
1955:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1960:                                   ElseIf bolSecurityOn = False And bolStoreWindowsInfo = False And _
                                            bolRecordDeletions = True Then
1965:                                       rdAccountPrompt.Checked = True
1970:                                       UltraTabControl1.Tabs("Roles").Visible = False
1975:                                       UltraTabControl1.Tabs("Permissions").Visible = False
1980:                                   ElseIf bolSecurityOn = False And bolStoreWindowsInfo = True And _
                                            bolRecordDeletions = True Then
1985:                                       rdWindowsAuth.Checked = True
1990:                                       UltraTabControl1.Tabs("Roles").Visible = False
1995:                                       UltraTabControl1.Tabs("Permissions").Visible = False
2000:                                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = False And _
                                            bolRecordDeletions = True Then
2005:                                       rdUACPrompt.Checked = True
2010:                                       UltraTabControl1.Tabs("Roles").Visible = True
2015:                                       UltraTabControl1.Tabs("Permissions").Visible = True
2020:                                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = True And _
                                            bolRecordDeletions = True Then
2025:                                       rdUACWindowsAuth.Checked = True
2030:                                       UltraTabControl1.Tabs("Roles").Visible = True
2035:                                       UltraTabControl1.Tabs("Permissions").Visible = True
2040:                                   End If

2045:                               Else
                                        ' Only the min security is available. So there is no UAC option available
2050:                                   If bolSecurityOn = False And bolStoreWindowsInfo = False And _
                                           bolRecordDeletions = False Then
2055:                                       rdNoSecurity.Checked = True
2060:                                       UltraTabControl1.Tabs("Roles").Visible = False
2065:                                       UltraTabControl1.Tabs("Permissions").Visible = False
2070:                                   ElseIf bolSecurityOn = False And bolStoreWindowsInfo = False And _
                                            bolRecordDeletions = True Then
2075:                                       rdAccountPrompt.Checked = True
2080:                                       UltraTabControl1.Tabs("Roles").Visible = False
2085:                                       UltraTabControl1.Tabs("Permissions").Visible = False
2090:                                   ElseIf bolSecurityOn = False And bolStoreWindowsInfo = True And _
                                            bolRecordDeletions = True Then
2095:                                       rdWindowsAuth.Checked = True
2100:                                       UltraTabControl1.Tabs("Roles").Visible = False
2105:                                       UltraTabControl1.Tabs("Permissions").Visible = False
2110:                                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = False And _
                                            bolRecordDeletions = True Then
2115:                                       MessageBox.Show("You have selected a security option that is not available with " & _
                                            "your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")
2120:                                       rdUACPrompt.Checked = False
2125:                                       rdNoSecurity.Checked = True
2130:                                       UltraTabControl1.Tabs("Roles").Visible = False
2135:                                       UltraTabControl1.Tabs("Permissions").Visible = False
2140:                                       cmdTurnOnSecurity.CommandText = "Update tblpersistent2 set fldrequiredesktoplogin = 0, " & _
                                                "flddisablerecorddeletions = 0, fldallowdomainidandpassword = 0"
2145:                                       cmdTurnOnSecurity.ExecuteNonQuery()
2150:                                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = True And _
                                            bolRecordDeletions = True Then
2155:                                       MessageBox.Show("You have selected a security option that is not available with " & _
                                            "your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")
2160:                                       rdUACWindowsAuth.Checked = False
2165:                                       rdNoSecurity.Checked = True
2170:                                       UltraTabControl1.Tabs("Roles").Visible = False
2175:                                       UltraTabControl1.Tabs("Permissions").Visible = False
2180:                                       cmdTurnOnSecurity.CommandText = "Update tblpersistent2 set fldrequiredesktoplogin = 0, " & _
                                                "flddisablerecorddeletions = 0, fldallowdomainidandpassword = 0"
2185:                                       cmdTurnOnSecurity.ExecuteNonQuery()
2190:                                   End If
2195:                                   rdUACPrompt.Enabled = False
2200:                                   rdUACWindowsAuth.Enabled = False
2205:                               End If
2210:                           End If
2215:                   End Select

2220:           End Select
2225:       Else
2230:           Select Case intDatabase
                    ' This is the path for unregistered installations. The bank tabs are hidden
                    ' for both database kinds, and with no license test all five tuples map
                    ' straight to their radio. Unlike the registered path, the Users tab is
                    ' managed here as well. It is hidden only for (F,F,F), while Roles and
                    ' Permissions appear only for the two tuples with fldRequireDesktopLogin True.
                    ' After either database case, the fldPers2bool26 field of rstTblPersistent2
                    ' decides the UAC radios, segregation label and pictures. When it is True they
                    ' are all shown and enabled; otherwise they are hidden and disabled, whatever
                    ' the stored flags say. This handler does not open that recordset, so it must
                    ' already be positioned on a record.
                    Case 1 ' The Access Database is used for BRD
                        ' Enable 'No Security' as default
                        ' There is no license so only Min secuirty is available
2235:                   UltraTabControl2.Visible = False 'Hide the Banks tab
2240:                   cmdTurnOnSecurityBRD.Connection = cnnhomebrd
                        ' Find the current setting for security
                        ' Banking Systems
2245:                   cmdTurnOnSecurityBRD.CommandText = "select fldRequireDesktopLogin, fldDisableRecordDeletions, " & _
                            "fldAllowDomainIDandPassword, fldPers2bool9 from tblpersistent2"
2250:                   daTurnOnSecurityBRD.SelectCommand = cmdTurnOnSecurityBRD
2255:                   daTurnOnSecurityBRD.Fill(dsTurnOnSecurity)


2260:                   bolSecurityOn = dsTurnOnSecurity.Tables(0).Rows(0)("fldRequireDesktopLogin")
2265:                   bolStoreWindowsInfo = dsTurnOnSecurity.Tables(0).Rows(0)("fldAllowDomainIDandPassword")
2270:                   bolRecordDeletions = dsTurnOnSecurity.Tables(0).Rows(0)("fldDisableRecordDeletions")


2275:                   If bolSecurityOn = False And bolStoreWindowsInfo = False And _
                            bolRecordDeletions = False Then
2280:                       rdNoSecurity.Checked = True
2285:                       UltraTabControl1.Tabs("Users").Visible = False
2290:                       UltraTabControl1.Tabs("Roles").Visible = False
2295:                       UltraTabControl1.Tabs("Permissions").Visible = False
2300:                   ElseIf bolSecurityOn = False And bolStoreWindowsInfo = False And _
                            bolRecordDeletions = True Then
2305:                       rdAccountPrompt.Checked = True
2310:                       UltraTabControl1.Tabs("Users").Visible = True
2315:                       UltraTabControl1.Tabs("Roles").Visible = False
2320:                       UltraTabControl1.Tabs("Permissions").Visible = False
2325:                   ElseIf bolSecurityOn = False And bolStoreWindowsInfo = True And _
                            bolRecordDeletions = True Then
2330:                       rdWindowsAuth.Checked = True
2335:                       UltraTabControl1.Tabs("Users").Visible = True
2340:                       UltraTabControl1.Tabs("Roles").Visible = False
2345:                       UltraTabControl1.Tabs("Permissions").Visible = False
2350:                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = False And _
                            bolRecordDeletions = True Then
2355:                       rdUACPrompt.Checked = True
2360:                       UltraTabControl1.Tabs("Users").Visible = True
2365:                       UltraTabControl1.Tabs("Roles").Visible = True
2370:                       UltraTabControl1.Tabs("Permissions").Visible = True
2375:                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = True And _
                            bolRecordDeletions = True Then
2380:                       rdUACWindowsAuth.Checked = True
2385:                       UltraTabControl1.Tabs("Users").Visible = True
2390:                       UltraTabControl1.Tabs("Roles").Visible = True
2395:                       UltraTabControl1.Tabs("Permissions").Visible = True
2400:                   End If

2405:               Case 2 ' The SQL Server Database is used for BRD

2410:                   UltraTabControl2.Visible = False 'Hide the Banks tab

2415:                   cmdTurnOnSecurity.Connection = cnnhome
                        ' Find the current setting for security
                        ' Banking Systems
2420:                   cmdTurnOnSecurity.CommandText = "Select fldRequireDesktopLogin from tblpersistent2"
2425:                   bolSecurityOn = cmdTurnOnSecurity.ExecuteScalar
2430:                   cmdTurnOnSecurity.CommandText = "select fldRequireDesktopLogin, fldDisableRecordDeletions, " & _
                        "fldAllowDomainIDandPassword, fldPers2bool9 from tblpersistent2"
2435:                   daTurnOnSecurity.SelectCommand = cmdTurnOnSecurity
2440:                   daTurnOnSecurity.Fill(dsTurnOnSecurity)


2445:                   bolSecurityOn = dsTurnOnSecurity.Tables(0).Rows(0)("fldRequireDesktopLogin")
2450:                   bolStoreWindowsInfo = dsTurnOnSecurity.Tables(0).Rows(0)("fldAllowDomainIDandPassword")
2455:                   bolRecordDeletions = dsTurnOnSecurity.Tables(0).Rows(0)("fldDisableRecordDeletions")


2460:                   If bolSecurityOn = False And bolStoreWindowsInfo = False And _
                            bolRecordDeletions = False Then
2465:                       rdNoSecurity.Checked = True
2470:                       UltraTabControl1.Tabs("Users").Visible = False
2475:                       UltraTabControl1.Tabs("Roles").Visible = False
2480:                       UltraTabControl1.Tabs("Permissions").Visible = False

2485:                   ElseIf bolSecurityOn = False And bolStoreWindowsInfo = False And _
                            bolRecordDeletions = True Then
2490:                       rdAccountPrompt.Checked = True
2495:                       UltraTabControl1.Tabs("Users").Visible = True
2500:                       UltraTabControl1.Tabs("Roles").Visible = False
2505:                       UltraTabControl1.Tabs("Permissions").Visible = False
2510:                   ElseIf bolSecurityOn = False And bolStoreWindowsInfo = True And _
                            bolRecordDeletions = True Then
2515:                       rdWindowsAuth.Checked = True
2520:                       UltraTabControl1.Tabs("Users").Visible = True
2525:                       UltraTabControl1.Tabs("Roles").Visible = False
2530:                       UltraTabControl1.Tabs("Permissions").Visible = False
2535:                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = False And _
                            bolRecordDeletions = True Then
2540:                       rdUACPrompt.Checked = True
2545:                       UltraTabControl1.Tabs("Users").Visible = True
2550:                       UltraTabControl1.Tabs("Roles").Visible = True
2555:                       UltraTabControl1.Tabs("Permissions").Visible = True
2560:                   ElseIf bolSecurityOn = True And bolStoreWindowsInfo = True And _
                            bolRecordDeletions = True Then
2565:                       rdUACWindowsAuth.Checked = True
2570:                       UltraTabControl1.Tabs("Users").Visible = True
2575:                       UltraTabControl1.Tabs("Roles").Visible = True
2580:                       UltraTabControl1.Tabs("Permissions").Visible = True
2585:                   End If

2590:           End Select

2595:           If rstTblPersistent2.Fields("fldPers2bool26").Value = True Then
2600:               UltraLabel5.Visible = True
2605:               picSegregationIntegrated.Visible = True
2610:               picSegregationPrompt.Visible = True
2615:               rdUACPrompt.Visible = True
2620:               rdUACWindowsAuth.Visible = True
2625:               UltraLabel5.Enabled = True
2630:               picSegregationIntegrated.Enabled = True
2635:               picSegregationPrompt.Enabled = True
2640:               rdUACPrompt.Enabled = True
2645:               rdUACWindowsAuth.Enabled = True
2650:           Else
2655:               UltraLabel5.Enabled = False
2660:               picSegregationIntegrated.Enabled = False
2665:               picSegregationPrompt.Enabled = False
2670:               rdUACPrompt.Enabled = False
2675:               rdUACWindowsAuth.Enabled = False
2680:               UltraLabel5.Visible = False
2685:               picSegregationIntegrated.Visible = False
2690:               picSegregationPrompt.Visible = False
2695:               rdUACPrompt.Visible = False
2700:               rdUACWindowsAuth.Visible = False

2705:           End If

2710:       End If

2715:       Select Case intSystemBRBAFSetting
                ' This step runs for registered and unregistered installations alike, after the
                ' security mapping, and sets which pages of UltraTabControl2 are visible. The page
                ' settings apply even when the control itself was hidden above. Setting 1 shows
                ' Matching and Reconcile and hides Profiles, DollarLimits and FileCreation.
                ' Setting 2 with bolTransmittingwithACHorPosPay True shows the opposite group.
                ' With it False, only FileCreation is shown, Profiles, Matching and Reconcile are
                ' hidden, and DollarLimits keeps whatever visibility it already had. Any other
                ' setting leaves every page unchanged. bolUpdateSecurityonAccount is cleared after
                ' this step.
                Case 1
2720:               UltraTabControl2.Tabs("Matching").Visible = True
2725:               UltraTabControl2.Tabs("Reconcile").Visible = True
2730:               UltraTabControl2.Tabs("Profiles").Visible = False
2735:               UltraTabControl2.Tabs("DollarLimits").Visible = False
2740:               UltraTabControl2.Tabs("FileCreation").Visible = False
2745:           Case 2
2750:               If bolTransmittingwithACHorPosPay = True Then
2755:                   UltraTabControl2.Tabs("Matching").Visible = False
2760:                   UltraTabControl2.Tabs("Reconcile").Visible = False
2765:                   UltraTabControl2.Tabs("Profiles").Visible = True
2770:                   UltraTabControl2.Tabs("DollarLimits").Visible = True
2775:                   UltraTabControl2.Tabs("FileCreation").Visible = True
2780:               Else
2785:                   UltraTabControl2.Tabs("Profiles").Visible = False
2790:                   UltraTabControl2.Tabs("Matching").Visible = False
2795:                   UltraTabControl2.Tabs("Reconcile").Visible = False
2800:                   UltraTabControl2.Tabs("FileCreation").Visible = True
2805:               End If
2810:       End Select


2815:       bolUpdateSecurityonAccount = False

2820:   Catch ex As Exception
2825:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.frmSecurity_Load " & vbNewLine & Err.Description & vbNewLine & _
                       "Error Number: " & Err.Number & vbNewLine & _
                       "Line #: " & Err.Erl & vbNewLine & _
                       strGlobalErrorStringEnd)
2830:   End Try
    End Sub

End Class
