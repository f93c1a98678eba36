' Shows, prints or exports the RptMT1052_Out report depending on gintPrintType, then logs the
' action with a sequence number and staff number. Type 1 builds a preview by marshalling
' subCreateRun onto Viewer1's thread from a background STA thread. Type 2 prints straight away and
' type 3 writes a PDF. In preview, the reworked toolbar and the F1/F9 keys close the form or open
' a print dialog.
Imports System.Drawing.Printing

Public Class mFrmRptPrint

    Private Const mstrPGMID As String = "mFrmRptPrint"

    Public Delegate Sub CreatereportDelegate()

    Private Sub mFrmRptPrint_Load(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles MyBase.Load

        ' mintPrintSEQ_999, read after these calls, is logged as eight digits, so 42 becomes
        ' 00000042.
        gobjCommDB.pfcGetSysdate()
        gobjCommDB.pfcGetRrinrSEQ_999()

        ' Used only on a named-printer match. If gHandle is not a Label in this process, lblPrinter
        ' is Nothing and setting its Text throws.
        Dim lblPrinter As Label = CType(Control.FromHandle(gHandle), Label)
        Dim strPrinter As String

        Select Case gintPrintType
            Case 1

                ' The thread only calls Viewer1.Invoke, so the report is built on the form's own
                ' thread while the background thread waits.
                Dim Thr1 As New Threading.Thread(AddressOf Me.Thread1)
                Thr1.IsBackground = True
                Thr1.SetApartmentState(Threading.ApartmentState.STA)
                Thr1.Start()

                ' Full-width and half-width spaces are stripped from gHeaderTitle before logging.
                gobjCommDB.psbログ出力("mFrmRptPrint," + Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "プレビュー ,文書管理連番 :" + Format(gobjCommDB.mintPrintSEQ_999, "00000000") + _
                                              ",担当者 : " + Format(gFrmプリント範囲.glngIni担当者, "####0"))

            Case 2

                Dim objrpt As New RptMT1052_Out
                Dim blnPrinted As Boolean = False
                Viewer1.Document = objrpt.Document
                gstrIniプリンター = gstrPrinterNm

                ' An empty name or NON skips the printer lookup and prints with Print's first two
                ' arguments True, the same call used when no installed printer matches.
                If gstrIniプリンター = "" Or gstrIniプリンター = "NON" Then
                    objrpt.Run(False)
                    objrpt.Document.Print(True, True, False)
                Else

                    ' Names must match exactly. On the first match the report prints there with
                    ' all Print arguments False, and the printer is shown on the label.
                    For Each strPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                        If strPrinter = gstrIniプリンター Then
                            objrpt.Document.Printer.PrinterName = gstrIniプリンター
                            objrpt.Run(False)
                            objrpt.Document.Print(False, False, False)
                            blnPrinted = True
                            lblPrinter.Text = "印字：" & gstrPrinterNm
                            Exit For
                        End If
                    Next

                    If blnPrinted = False Then
                        objrpt.Run(False)
                        objrpt.Document.Print(True, True, False)
                    End If

                End If

                ' The form closes right after printing, and the log line is written afterwards.
                Me.Close()
                gobjCommDB.psbログ出力("mFrmRptPrint," + Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "即印字 ,文書管理連番 :" + Format(gobjCommDB.mintPrintSEQ_999, "00000000") + _
                                              ",担当者 : " + Format(gFrmプリント範囲.glngIni担当者, "####0"))

            Case 3
                Dim objrpt As New RptMT1052_Out
                Viewer1.Document = objrpt.Document

                Call objrpt.Run()
                PdfExport1.Export(objrpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()
                gobjCommDB.psbログ出力("mFrmRptPrint," + Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "ＰＤＦ ,文書管理連番 :" + Format(gobjCommDB.mintPrintSEQ_999, "00000000") + _
                                                               ",担当者 : " + Format(gFrmプリント範囲.glngIni担当者, "####0"))

        End Select

    End Sub

    Private Sub Thread1()
        Viewer1.Invoke(New CreatereportDelegate(AddressOf subCreateRun))
    End Sub

    Private Sub subCreateRun()

        Dim objrpt As New RptMT1052_Out()
        Viewer1.Document = objrpt.Document
        ' Run(True) is used only when gintIniTotalPage is exactly 1.
        If gintIniTotalPage = 1 Then
            Call objrpt.Run(True)
        Else
            Call objrpt.Run()
        End If

    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        With Me
            .StartPosition = FormStartPosition.CenterScreen
            .MaximizeBox = False
            .MinimizeBox = False
            .FormBorderStyle = FormBorderStyle.Fixed3D
            .BringToFront()
            .Viewer1.ReportViewer.Zoom = 0.83
            ' Index 4 is removed before index 2 so that the first removal does not shift the tool
            ' at index 2.
            .Viewer1.Toolbar.Tools.RemoveAt(4)
            .Viewer1.Toolbar.Tools.RemoveAt(2)
        End With

        Dim btnPRINT As New DataDynamics.ActiveReports.Toolbar.Button
        With btnPRINT
            .Caption = "F9 印刷"
            .ToolTip = "印刷"
            .ImageIndex = 1
            .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.TextAndIcon
            ' Viewer1_ToolClick tests Ids 333 and 444 to tell these buttons from the built-in
            ' tools.
            .Id = 333
        End With
        Me.Viewer1.Toolbar.Tools.Insert(20, btnPRINT)
        btnPRINT = Nothing

        Dim btnEXIT As New DataDynamics.ActiveReports.Toolbar.Button
        With btnEXIT
            .Caption = "F1 終了"
            .ToolTip = "終了"
            .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.Text
            .Id = 444
        End With
        Me.Viewer1.Toolbar.Tools.Insert(2, btnEXIT)
        btnEXIT = Nothing

    End Sub

    Private Sub Viewer1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Viewer1.KeyDown

        If e.KeyCode = Windows.Forms.Keys.F1 Then           '//F1:終了
            Me.Close()
        ElseIf e.KeyCode = Windows.Forms.Keys.F9 Then       '//F9:印刷
            Call subPRINT_Go()
        End If

    End Sub

    Private Sub Viewer1_ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) Handles Viewer1.ToolClick

        If e.Tool.Id = 333 Then
            Call subPRINT_Go()
        ElseIf e.Tool.Id = 444 Then
            Me.Close()
        End If

    End Sub

    Private Sub subPRINT_Go()
        Dim frm As System.Windows.Forms.PrintDialog
        Me.Refresh()
        frm = New System.Windows.Forms.PrintDialog()

        '/// インスタンスの設定
        frm.Document = Viewer1.Document.Printer
        frm.AllowPrintToFile = False
        ' A page range is offered only for multi-page documents; a three-page report opens with
        ' pages 1 to 3 preselected.
        If 1 < Viewer1.Document.Pages.Count Then
            frm.AllowSomePages = True
            frm.PrinterSettings.PrintRange = Printing.PrintRange.SomePages
            frm.PrinterSettings.FromPage = 1
            frm.PrinterSettings.ToPage = Viewer1.Document.Pages.Count
        End If

        '/// ＯＫだったら印刷
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Me.Refresh()
            '/// 印刷メソッド実行
            Viewer1.Document.Print(False, False, False)
            Me.Cursor = Windows.Forms.Cursors.Default
            frm = Nothing
            Me.Close()
        End If
        frm = Nothing
    End Sub

    Private Sub onEndPrint(ByVal sender As Object, _
                        ByVal e As PrintEventArgs)
        Me.Close()
    End Sub

End Class
