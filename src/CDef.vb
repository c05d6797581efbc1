''' <summary>
''' Shared definitions: the program folder, the file types of CFile's dialogs and the remembered
''' folders.
''' </summary>
Public Class CDef

    ''' <summary>
    ''' File types that CFile.gco_OpenFileDlg and gco_SaveFileDlg handle. XLS and ExcelBook are other
    ''' names of EXCEL.
    ''' </summary>
    Public Enum gcenm_FileType
        TEXT = 1
        CSV = 2
        PDF = 3
        EXCEL = 4
        ALL = 5
        XLS = EXCEL
        ExcelBook = EXCEL
    End Enum

    ''' <summary>
    ''' Folder last chosen in a file dialog.
    ''' </summary>
    Public Shared gstr_OldFolder As String = ""

    ''' <summary>
    ''' Folder a file dialog opens in when neither the caller nor gstr_OldFolder names one.
    ''' </summary>
    Public Shared gstr_OutputDefaultPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

    Public Shared gstr_ConfigFolderPath As String = GetAppPath()

    Public Shared gstr_Log4NetFileName As String = "log4net.config"

    ''' <summary>
    ''' The program's folder, without a trailing separator.
    ''' </summary>
    Public Shared Function GetAppPath() As String
        Return IO.Path.GetDirectoryName(GetType(CDef).Assembly.Location)
    End Function

End Class
