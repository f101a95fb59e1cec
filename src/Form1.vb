' Declares the state of a Windows Forms window: private fields for a worker thread reference, an
' SQL Server adapter, table and connection, several strings, and a long list of Friend WithEvents
' control fields. No field has an initialiser, so every reference starts as Nothing, every Boolean
' as False and every number as 0 until other code assigns them. The DesignerGenerated attribute
' marks the class as maintained by the Windows Forms designer.
Imports System
Imports System.IO.Directory
Imports System.IO.DriveInfo
Imports System.Threading
Imports System.Threading.Thread
Imports System.Management
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Timers.Timer
Imports System.Diagnostics.Process
Imports System.Guid
Imports System.Net.Sockets
Imports System.Threading.Timer
Imports System.ServiceProcess
Imports System.IO.Compression
Imports System.Object
Imports System.String
Imports System.Data.OleDb
Imports System.Security
Imports System.Security.Cryptography
Imports Microsoft.Win32


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

''' <summary>
''' Dim at class level declares a Private field, the same access as the Private fields below.
''' </summary>
Dim csize As Long
''' <summary>
''' Starts False; the two Integer fields after it start at 0.
''' </summary>
Dim drag As Boolean
Dim mousex As Integer
Dim mousey As Integer
''' <summary>
''' Kept as a field so the thread reference outlives the method that creates it; Nothing until a
''' thread is assigned.
''' </summary>
Dim trd As Threading.Thread
''' <summary>
''' ADO.NET pair: a SqlDataAdapter copies rows between an SQL Server command and a DataTable through
''' its Fill and Update methods.
''' </summary>
Private tblSourceConfigtable As Data.DataTable
Private SourceConfigtable As Data.SqlClient.SqlDataAdapter
''' <summary>
''' One connection object per form instance, so several methods can share it; Nothing until created.
''' </summary>
Private oCon As SqlClient.SqlConnection
''' <summary>
''' These strings start as Nothing, not as an empty string, although VB's = operator treats Nothing
''' and "" as equal.
''' </summary>
Dim edtv2result As String
Dim edtv2valuefound As String
''' <summary>
''' Held as plain String fields with no initial value, so they stay Nothing until code assigns them.
''' </summary>
Private _EncryptionKey As String
Private _BULKLOADDATABASEPASSWORD As String
Private _pgPassword As String

''' <summary>
''' In the designer layout, non-visual components such as the timers and the NotifyIcon are added to
''' this container, so they are disposed together with the form.
''' </summary>
Private components As System.ComponentModel.IContainer

 ''' <summary>
 ''' WithEvents lets a Handles clause bind to whatever instance is in the field; assigning a new
 ''' control moves the handlers to it.
 ''' </summary>
 Friend WithEvents apollores5amwitha3service As System.Windows.Forms.TextBox
 ''' <summary>
 ''' Talks to a Windows service through the System.ServiceProcess library.
 ''' </summary>
 Friend WithEvents ServiceController4 As System.ServiceProcess.ServiceController
 Friend WithEvents updatesql As System.Windows.Forms.Button
 Friend WithEvents sqlservercombo As System.Windows.Forms.ComboBox
 Friend WithEvents postgrespatcount As System.Windows.Forms.Label
 Friend WithEvents manifestfoundlabel As System.Windows.Forms.Label
 Friend WithEvents filterlog As System.Windows.Forms.ComboBox
 Friend WithEvents killanddelete As System.Windows.Forms.TextBox
 Friend WithEvents postinstallpath As System.Windows.Forms.Label
 Friend WithEvents deltempstuff As System.Windows.Forms.TextBox
 Friend WithEvents progfilepath As System.Windows.Forms.Label
 Friend WithEvents fileselected As System.Windows.Forms.Label
 Friend WithEvents Label5 As System.Windows.Forms.Label
 Friend WithEvents Label2 As System.Windows.Forms.Label
 Friend WithEvents srmanifestdates As System.Windows.Forms.TextBox
 Friend WithEvents tppexportpanel As System.Windows.Forms.Panel
 Friend WithEvents letopanel As System.Windows.Forms.Panel
 Friend WithEvents patientstoday As System.Windows.Forms.Label
 Friend WithEvents speedtoday As System.Windows.Forms.Label
 ''' <summary>
 ''' A Windows Forms timer raises Tick on the UI thread, so its handler can update controls directly
 ''' but blocks the window while it runs.
 ''' </summary>
 Friend WithEvents letotimer As System.Windows.Forms.Timer
 Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
 Friend WithEvents Label14 As System.Windows.Forms.Label
 Friend WithEvents letoinstallpanel As System.Windows.Forms.Panel
 Friend WithEvents Label15 As System.Windows.Forms.Label
 Friend WithEvents oneinstallationpackage As System.Windows.Forms.PictureBox
 Friend WithEvents twoapolloini As System.Windows.Forms.PictureBox
 Friend WithEvents Label18 As System.Windows.Forms.Label
 Friend WithEvents fourapolloleto As System.Windows.Forms.PictureBox
 Friend WithEvents createapolloini As System.Windows.Forms.Label
 Friend WithEvents foursqlsuite As System.Windows.Forms.PictureBox
 Friend WithEvents Label20 As System.Windows.Forms.Label
 Friend WithEvents Label34 As System.Windows.Forms.Label
 Friend WithEvents Label52 As System.Windows.Forms.Label
 Friend WithEvents Label54 As System.Windows.Forms.Label
 Friend WithEvents Label55 As System.Windows.Forms.Label
 Friend WithEvents fivea3configuration As System.Windows.Forms.PictureBox
 Friend WithEvents Label57 As System.Windows.Forms.Label
 Friend WithEvents postconftick As System.Windows.Forms.PictureBox
 Friend WithEvents sqlsuiteopened As System.Windows.Forms.PictureBox
 Friend WithEvents Label58 As System.Windows.Forms.Label
 Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
 Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
 Friend WithEvents Label60 As System.Windows.Forms.Label
 Friend WithEvents Timer3 As System.Windows.Forms.Timer
 Friend WithEvents WebBrowser2 As System.Windows.Forms.WebBrowser
 Friend WithEvents guidinpostgres As System.Windows.Forms.Label
 Friend WithEvents Button2 As System.Windows.Forms.Button
 ''' <summary>
 ''' Shows an icon in the notification area for as long as it is visible and not disposed.
 ''' </summary>
 Friend WithEvents telronoconsole As System.Windows.Forms.NotifyIcon
 Friend WithEvents sqlserverstringpassword As System.Windows.Forms.TextBox
 Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
 Friend WithEvents apollores5amnona3service As System.Windows.Forms.TextBox
 Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
 Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
 Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
 Friend WithEvents a3runtimes As System.Windows.Forms.TextBox
 Friend WithEvents PictureBox14 As System.Windows.Forms.PictureBox
 Friend WithEvents Label3 As System.Windows.Forms.Label
 Friend WithEvents ComboBoxini As System.Windows.Forms.ComboBox
 Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
 Friend WithEvents externaliplabel As System.Windows.Forms.Label
 Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
 Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
 Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
 ''' <summary>
 ''' A DataGridView can display a DataTable, such as the one filled by the adapter above, through
 ''' its DataSource property.
 ''' </summary>
 Friend WithEvents sqlserverdatagrid As System.Windows.Forms.DataGridView
 Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
 Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
 Friend WithEvents microtestinstallers As System.Windows.Forms.TextBox
 Friend WithEvents microtestregkey As System.Windows.Forms.TextBox
 Friend WithEvents Label67 As System.Windows.Forms.Label
 Friend WithEvents PictureBox27 As System.Windows.Forms.PictureBox
 Friend WithEvents PictureBox29 As System.Windows.Forms.PictureBox
 Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
 Friend WithEvents Label33 As System.Windows.Forms.Label
 Friend WithEvents Panel1 As System.Windows.Forms.Panel
 Friend WithEvents Label38 As System.Windows.Forms.Label
 Friend WithEvents Label39 As System.Windows.Forms.Label
 Friend WithEvents Label41 As System.Windows.Forms.Label
 Friend WithEvents Label42 As System.Windows.Forms.Label
 Friend WithEvents Label43 As System.Windows.Forms.Label
 Friend WithEvents Label36 As System.Windows.Forms.Label
 Friend WithEvents Label40 As System.Windows.Forms.Label
 Friend WithEvents provideremishealthlabel As System.Windows.Forms.Label
 Friend WithEvents PictureBox24 As System.Windows.Forms.PictureBox
 Friend WithEvents Label47 As System.Windows.Forms.Label
 Friend WithEvents PictureBox22 As System.Windows.Forms.PictureBox
 Friend WithEvents Label53 As System.Windows.Forms.Label
 Friend WithEvents Label56 As System.Windows.Forms.Label
 Friend WithEvents Label48 As System.Windows.Forms.Label
 ''' <summary>
 ''' Friend makes each of these control fields reachable from any code in the same assembly, not
 ''' only from this form.
 ''' </summary>
 Friend WithEvents optoutlabel As System.Windows.Forms.Label
End Class
