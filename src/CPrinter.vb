' Wraps the Windows spooler and System.Drawing.Printing to read printer data. gco_GetPrinterInfo
' opens a printer by name, asks GetPrinter for the level-2 buffer size, fills a native buffer and
' copies it into PRINTER_INFO_2. gco_GetPrinterMessage turns a status word, given as text, into a
' Japanese message by matching the PRINTER_STATUS constants. gco_PrinterComboSet and
' gco_DefaultPrinterName get the installed printers and the default printer through PrintDocument.
' All methods are Shared and keep no state between calls.
Imports System.Runtime.InteropServices

Public Class CPrinter

    Public Const mstr_PGname As String = "CPrinter"

#Region "プリンタ情報取得Windows API"

    ''' <summary>プリンタ情報取得Windows API</summary>
    ''' <remarks>
    ''' 参照設定をする
    ''' 名前空間System.Runtime.InteropServices
    ''' </remarks>

#Region "WindowsAPIで使用する定数の宣言"
    Private Const ERROR_INSUFFICIENT_BUFFER As Integer = 122

    ''' <summary>
    ''' Each PRINTER_STATUS value is one bit of the spooler's printer Status word, so several can be
    ''' set at once; the trailing comments give the decimal form, which is how a status looks when
    ''' passed as text to gco_GetPrinterMessage.
    ''' </summary>
    Private Const PRINTER_STATUS_BUSY As Integer = &H200  '512
    Private Const PRINTER_STATUS_DOOR_OPEN As Integer = &H400000  '4194304
    Private Const PRINTER_STATUS_ERROR As Integer = &H2  '2
    Private Const PRINTER_STATUS_INITIALIZING As Integer = &H8000  '32768
    Private Const PRINTER_STATUS_IO_ACTIVE As Integer = &H100  '256
    Private Const PRINTER_STATUS_MANUAL_FEED As Integer = &H20  '32
    Private Const PRINTER_STATUS_NO_TONER As Integer = &H40000  '262144
    Private Const PRINTER_STATUS_NOT_AVAILABLE As Integer = &H1000  '4096
    Private Const PRINTER_STATUS_OFFLINE As Integer = &H80  '128
    Private Const PRINTER_STATUS_OUT_OF_MEMORY As Integer = &H200000 '2097152
    Private Const PRINTER_STATUS_OUTPUT_BIN_FULL As Integer = &H800  '2048
    Private Const PRINTER_STATUS_PAGE_PUNT As Integer = &H80000  '524288
    Private Const PRINTER_STATUS_PAPER_JAM As Integer = &H8  '8
    Private Const PRINTER_STATUS_PAPER_OUT As Integer = &H10  '16
    Private Const PRINTER_STATUS_PAPER_PROBLEM As Integer = &H40  '64
    Private Const PRINTER_STATUS_PAUSED As Integer = &H1  '1
    Private Const PRINTER_STATUS_PENDING_DELETION As Integer = &H4  '4
    Private Const PRINTER_STATUS_PRINTING As Integer = &H400  '1024
    Private Const PRINTER_STATUS_PROCESSING As Integer = &H4000  '16384
    Private Const PRINTER_STATUS_TONER_LOW As Integer = &H20000  '131072
    Private Const PRINTER_STATUS_USER_INTERVENTION As Integer = &H100000  '1048576
    Private Const PRINTER_STATUS_WAITING As Integer = &H2000  '8192
    Private Const PRINTER_STATUS_WARMING_UP As Integer = &H10000  '65536

    ''' <summary>
    ''' JOB_STATUS values are bits of a print job's status word, a separate bit space from the
    ''' printer values: 8 means spooling here but paper jam among the printer flags.
    ''' </summary>
    Private Const JOB_STATUS_PAUSED As Integer = &H1 '1
    Private Const JOB_STATUS_ERROR As Integer = &H2 '2
    Private Const JOB_STATUS_DELETING As Integer = &H4 '4
    Private Const JOB_STATUS_SPOOLING As Integer = &H8 '8
    Private Const JOB_STATUS_PRINTING As Integer = &H10 '16
    Private Const JOB_STATUS_OFFLINE As Integer = &H20 '32
    Private Const JOB_STATUS_PAPEROUT As Integer = &H40 '64
    Private Const JOB_STATUS_PRINTED As Integer = &H80 '128
    Private Const JOB_STATUS_DELETED As Integer = &H100 '256
    Private Const JOB_STATUS_BLOCKED_DEVQ As Integer = &H200 '512
    Private Const JOB_STATUS_USER_INTERVENTION As Integer = &H400 '1024
    Private Const JOB_STATUS_RESTART As Integer = &H800 '2048
#End Region

#Region "WindowsAPI"
    ''' <summary>
    ''' Declare without a character set defaults to ANSI in Visual Basic, so these calls use the
    ''' ANSI spooler functions; OpenPrinter hands the new handle back through hPrinter.
    ''' </summary>
    Private Declare Ansi Function OpenPrinter Lib "winspool.drv" Alias "OpenPrinter" (ByVal pPrinterName As String, ByRef hPrinter As IntPtr, ByVal pDefault As IntPtr) As Boolean
    Private Declare Function ClosePrinter Lib "winspool.drv" Alias "ClosePrinter" (ByVal hPrinter As IntPtr) As Boolean
    ''' <summary>
    ''' GetPrinter fills the caller's buffer and reports through pcbNeeded how many bytes it needs;
    ''' gco_GetPrinterInfo uses that to size its allocation.
    ''' </summary>
    Private Declare Function GetPrinter Lib "winspool.drv" Alias "GetPrinter" (ByVal hPrinter As IntPtr, ByVal dwLevel As Integer, ByVal pPrinter As IntPtr, ByVal cbBuf As Integer, ByRef pcbNeeded As Integer) As Boolean
#End Region

#Region "構造体"
    ''' <summary>
    ''' Field order and types follow the native PRINTER_INFO_2 record, because
    ''' Marshal.PtrToStructure copies fields in declaration order; reordering or retyping one field
    ''' shifts every later field.
    ''' </summary>
    Public Structure PRINTER_INFO_2
        Dim pServerName As String
        Dim pPrinterName As String
        Dim pShareName As String
        Dim pPortName As String
        Dim pDriverName As String
        Dim pComment As String
        Dim pLocation As String
        Dim pDevMode As IntPtr
        Dim pSepFile As String
        Dim pPrintProcessor As String
        Dim pDatatype As String
        Dim pParameters As String
        Dim pSecurityDescriptor As IntPtr
        Dim Attributes As UInt32
        Dim Priority As UInt32
        Dim DefaultPriority As UInt32
        Dim StartTime As UInt32
        Dim UntilTime As UInt32
        Dim Status As UInt32
        Dim cJobs As UInt32
        Dim AveragePPM As UInt32
    End Structure
#End Region

#Region "プリンタ情報取得"
    ''' <summary>
    ''' Returns the level-2 data for printerName. A failed OpenPrinter throws Win32Exception to the
    ''' caller because it runs before the Try; any failure after it is caught and gives an empty
    ''' structure, with Nothing strings and zero numbers.
    ''' </summary>
    Public Shared Function gco_GetPrinterInfo(ByVal printerName As String) As PRINTER_INFO_2
        Dim hPrinter As IntPtr
        ClosePrinter(hPrinter)
        If Not OpenPrinter(printerName, hPrinter, IntPtr.Zero) Then
            Throw New System.ComponentModel.Win32Exception(
                       Marshal.GetLastWin32Error)
        End If

        ' Starts at IntPtr.Zero so the Finally block can call FreeHGlobal even when an exception
        ' comes before AllocHGlobal.
        Dim ptr As IntPtr = IntPtr.Zero
        Try
            Dim dwNeeded As Integer
            Dim dwReturned As Integer
            Dim pi As PRINTER_INFO_2

            'Level 2の場合
            GetPrinter(hPrinter, 2, IntPtr.Zero, 0, dwNeeded)
            ' The GetPrinter call just above passes no buffer, so it only reports the needed size;
            ' zero means the printer could not be queried, and this exception is caught below like
            ' the others.
            If dwNeeded <= 0 Then
                Throw New System.Exception("失敗しました。")
            End If

            ' The size covers the fixed structure plus the strings the spooler stores after it in
            ' the same buffer, so it is larger than the structure itself.
            ptr = Marshal.AllocHGlobal(dwNeeded)
            If Not GetPrinter(hPrinter, 2, ptr, dwNeeded, dwReturned) Then
                Throw New System.ComponentModel.Win32Exception(
                        Marshal.GetLastWin32Error)
            End If
            ' The string pointers are read into managed Strings here, so pi stays usable after the
            ' buffer is freed in Finally.
            pi = CType(Marshal.PtrToStructure(ptr, GetType(PRINTER_INFO_2)), PRINTER_INFO_2)
            Return pi

        Catch ex As System.Exception
            ' An all-default structure marks failure; a caller can tell it apart by pPrinterName
            ' being Nothing.
            Return New PRINTER_INFO_2()

        Finally
            ' Runs after Return, after the caught failure and after a thrown exception alike,
            ' releasing the printer handle and then the native buffer.
            ClosePrinter(hPrinter)
            Marshal.FreeHGlobal(ptr)

        End Try
    End Function
#End Region

#Region "プリンタのステータスをチェック"
    ''' <summary>
    ''' Each Case matches one exact value, not a single bit. A status with two flags set, such as
    ''' printing plus paper jam (1024 + 8 = 1032), falls to Case Else and gives the message of its
    ''' lowest flag, here 紙詰まり.
    ''' </summary>
    Public Shared Function gco_GetPrinterMessage(ByVal pstr_Status As String)

        Dim cstr_prnmsg As String

        ' pstr_Status is text while the constants are numbers, so each Case compares the text as a
        ' number: "512" matches PRINTER_STATUS_BUSY.
        Select Case pstr_Status
            Case PRINTER_STATUS_BUSY
                cstr_prnmsg = "ビジー中"

            Case PRINTER_STATUS_DOOR_OPEN
                cstr_prnmsg = "カバーが開いています"

            Case PRINTER_STATUS_ERROR
                cstr_prnmsg = "不明なエラー"

            Case PRINTER_STATUS_INITIALIZING
                cstr_prnmsg = "初期化中"

            Case PRINTER_STATUS_IO_ACTIVE
                cstr_prnmsg = "IOアクティブ"

            Case PRINTER_STATUS_MANUAL_FEED
                cstr_prnmsg = "手差し中"

            Case PRINTER_STATUS_NO_TONER
                cstr_prnmsg = "トナー無し"

            Case PRINTER_STATUS_NOT_AVAILABLE
                cstr_prnmsg = "利用不可"

            Case PRINTER_STATUS_OFFLINE
                cstr_prnmsg = "オフライン"

            Case PRINTER_STATUS_OUT_OF_MEMORY
                cstr_prnmsg = "メモリ不足"

            Case PRINTER_STATUS_OUTPUT_BIN_FULL
                cstr_prnmsg = "満杯"

            Case PRINTER_STATUS_PAGE_PUNT
                cstr_prnmsg = "印刷失敗"

            Case PRINTER_STATUS_PAPER_JAM
                cstr_prnmsg = "紙詰まり"

            Case PRINTER_STATUS_PAPER_OUT
                cstr_prnmsg = "用紙無し"

            Case PRINTER_STATUS_PAPER_PROBLEM
                cstr_prnmsg = "紙問題"

            Case PRINTER_STATUS_PAUSED
                cstr_prnmsg = "休止中"

            Case PRINTER_STATUS_PENDING_DELETION
                cstr_prnmsg = "削除中"

            Case PRINTER_STATUS_PRINTING
                cstr_prnmsg = "印刷中"

            Case PRINTER_STATUS_PROCESSING
                cstr_prnmsg = "処理中"

            Case PRINTER_STATUS_TONER_LOW
                cstr_prnmsg = "トナー少"

            Case PRINTER_STATUS_USER_INTERVENTION
                cstr_prnmsg = "応答無し"

            Case PRINTER_STATUS_WAITING
                cstr_prnmsg = "待機中"

            Case PRINTER_STATUS_WARMING_UP
                cstr_prnmsg = "ワームアップ中"

            ' Zero and any single flag not listed above give 正常.
            Case Else
                ' Val reads the leading number of the text and gives 0 when there is none, so text
                ' such as "abc" reaches the zero test and gives 正常.
                Dim lng_Status As Long = Val(pstr_Status)
                ' x And -x keeps only the lowest set bit in two's complement: for 1032 it gives 8,
                ' which differs from 1032, while for a single flag such as 64 it gives 64 itself.
                If (lng_Status And -lng_Status) = lng_Status Then
                    cstr_prnmsg = "正常"
                Else
                    ' The lowest bit comes back in as a number and is turned into text, and a
                    ' single bit always ends in a Case or in the 正常 branch, so the recursion stops
                    ' after one step. Every bit from 1 up to 4194304 is listed, so only a lowest
                    ' bit above those makes a combined status read 正常.
                    cstr_prnmsg = gco_GetPrinterMessage(lng_Status And -lng_Status)
                End If

        End Select

        ' No return type is declared, so callers receive the message text as Object.
        Return cstr_prnmsg

    End Function
#End Region

#Region "コンボボックスにプリンタをセット"
    ''' <summary>コンボ設定 プリンタ</summary>
    ''' <param name="icmb_Object">対象コンボ</param>
    Public Shared Sub gco_PrinterComboSet(ByVal icmb_Object As ComboBox)

        Dim str_Dat As String
        ' A new PrintDocument starts on the system default printer, so its PrinterName is the
        ' default printer's name.
        Dim obj As New Printing.PrintDocument

        ' Any exception is swallowed, leaving the combo with whatever printers were added before
        ' the failure and possibly no selection.
        Try
            Dim selectName = obj.PrinterSettings.PrinterName

            ' Items are appended without clearing the combo, so a second call lists each printer
            ' twice.
            For Each str_Dat In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                icmb_Object.Items().Add(str_Dat)
            Next
            ' FindString picks the first item that starts with the default name, ignoring case;
            ' when nothing matches it returns -1, which leaves no item selected.
            icmb_Object.SelectedIndex = icmb_Object.FindString(selectName)

        Catch ex As Exception
        End Try

    End Sub
#End Region

#Region "デフォルトプリンタ名取得"
    ''' <summary>デフォルトプリンタを取得する</summary>
    ''' <returns>デフォルトプリンタ名</returns>
    ''' <remarks>
    ''' 失敗したときは、空を返します
    ''' </remarks>
    Public Shared Function gco_DefaultPrinterName()

        ' Uses the same default-printer lookup as gco_PrinterComboSet; without a declared return
        ' type the name comes back as Object.
        Try
            Dim obj As New Printing.PrintDocument

            Return obj.PrinterSettings.PrinterName
        Catch ex As Exception
            Return ""
        End Try

    End Function
#End Region

#End Region

End Class
