' Loads contract data and wires the form's controls to trading objects declared elsewhere. On load
' it creates a security, subscribes MTMCheck to its Change event, and fills a DataSet from the
' ContractList table over a Jet OLE DB connection that is closed right after. The buttons create
' or drop a notisNFO instance, set Price on an entry found in secHash, and print a dealer's
' position from dealerHash. The grid keeps its first column read-only by cancelling edits there.
Imports System.Data
Imports System.Data.OleDb

Public Class Form1
    Dim s1 As security

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        s1 = New security(eSegment.eNCM, 1, 0, 0, 0, 0, 1, 0)
        AddHandler s1.Change, AddressOf MTMCheck
        Dim myConnection As OleDbConnection
        myConnection = New OleDbConnection
        myConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=c:\nortenix\delta\masters\nortenix_rms.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>"
        myConnection.Open()
        ' The connection is already open when Fill runs, so Fill leaves it open and the Close
        ' below is what releases it.
        Dim da As New OleDbDataAdapter("select * from ContractList;", myConnection)
        Dim ds As New DataSet
        da.Fill(ds)
        myConnection.Close()

    End Sub
    Private Sub MTMCheck(ByVal source As Object, ByVal e As EventArgs)

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        nfo = New notisNFO(eSegment.eNFO, "c:\nortenix\delta\logtest.txt", eLiveFileSource.eNOTIS)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        nfo = Nothing
        s1.Price = 123

    End Sub
    Dim secid As Long = 0

    Private Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click
        Dim dr As DataRow() = tableFutures.Select("Symbol='NIFTY'")
        If dr.Count > 0 Then
            ' This local shadows the form's field, so the Price set below changes only the hash
            ' entry, and typing it as Object makes that call late-bound.
            Dim s1 As Object = secHash("2,35136")

            If s1 Is Nothing = False Then
                s1.Price = 11000
            End If

        End If
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub butGetDataTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetDataTable.Click

        Dim d1 As Object = dealerHash("DEALERA")
        If d1 Is Nothing = False Then
            d1.printposition()
        End If

        ' Each click adds both columns again.
        DataGridView1.Columns.Add("FromDealer", "FromDealer")
        DataGridView1.Columns.Add("ToDealer", "ToDealer")

    End Sub

    Private Sub DataGridView1_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        ' Checks the current cell's column, and cancelling the edit when it is 0 keeps that column
        ' read-only.
        If (DataGridView1.CurrentCell.ColumnIndex = 0) Then

            e.Cancel = True
        End If

    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
    End Sub

End Class
