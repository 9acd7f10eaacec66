''' <summary>
''' Values the forms share.
''' </summary>
Module Module1
    Public excel_file_path As String = ""
    Public output_loc As String = ""
    ''' <summary>Id of the master_card_Main row CreateProject edits; 0 for a new card.</summary>
    Public ICARD_ID As Integer
    ''' <summary>The card-settings store: the folder store beside the program, one .csv file per table.</summary>
    Public con_acc As New OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "store") & ";Extended Properties=""text;HDR=Yes;FMT=Delimited"";")
    ''' <summary>True while active_new_ctrl, the element picked on the card face, takes the footer's edits.</summary>
    Public active_ctrl As Boolean
    Public active_new_ctrl As Control
    ''' <summary>Folder of the last generated cards, and their count less one.</summary>
    Public global_path As String
    Public tot_imgs As Long

    ''' <summary>The card images of a folder in card-number order (ID1, ID2, ... ID10), as the sheets tile them.</summary>
    Public Function InCardOrder(cards As IO.FileInfo()) As IO.FileInfo()
        Return cards.OrderBy(Function(card) Val(Mid(card.Name, 3))).ToArray()
    End Function

    ''' <summary>
    ''' The connection string for a data file: the Excel driver on a workbook, whose sheets are the tables
    ''' "[Sheet$]", or the text driver on a .csv file's folder, where the file is the table "[name.csv]".
    ''' </summary>
    Public Function DataConnection(file As String) As String
        If SheetSuffix(file) = ".csv" Then Return "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & IO.Path.GetDirectoryName(file) & ";Extended Properties=""text;HDR=Yes;FMT=Delimited"";"
        Return "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & file & ";Extended Properties=Excel 12.0;"
    End Function

    ''' <summary>What follows the first sheet's name in its OLE DB table: "$" for a workbook, ".csv" for a .csv file.</summary>
    Public Function SheetSuffix(file As String) As String
        Return If(file.EndsWith(".csv", StringComparison.OrdinalIgnoreCase), ".csv", "$")
    End Function
End Module
