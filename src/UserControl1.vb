' Hosts a web map page in an embedded browser and lets the program drive it: each public method
' hands its arguments to a named function in the page's script, so calls work only once the page
' and that function are loaded. SetUrl stores a status and navigates, and when the page finishes
' loading the stored status is pushed into it. The host control is exposed to the page's script on
' load. Buttons run sample calls for marks, traces and photos.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
''' <summary>
''' Numbered from 1; the number, not the name, is what reaches the page's ShowTab and clearOverlays
''' functions.
''' </summary>
Public Enum Tab
    Mark = 1
    Photo = 2
    Trace = 3
End Enum
''' <summary>
''' COM-visible, with a full-trust demand on callers.
''' </summary>
<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
<ComVisibleAttribute(True)> _
Public Class UserControl1
    ''' <summary> 宿主控制項 </summary>
    Public ParentControl As Control
    ''' <summary> 宿主地圖狀態 </summary>
    Dim MapStatus As Integer

    Public Sub New()
        ' 此為設計工具所需的呼叫。
        InitializeComponent()
        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
    End Sub

    ''' <summary>
    ''' Shows the received values in a message box, then widens the mark spinner so the new index
    ''' can be chosen.
    ''' </summary>
    Public Sub CreateNewMark(ByVal index As Integer, ByVal Lat As String, ByVal Lon As String)
        MsgBox("CreateNewMark:" & index & "," & Lat & "," & Lon)
        EnableNumeric(index)
    End Sub

    ''' <summary>
    ''' Same as CreateNewMark: it shows the values and lets the spinner reach this index.
    ''' </summary>
    Public Sub CreatePictureLatLon(ByVal index As Integer, ByVal Lat As String, ByVal Lon As String)
        MsgBox("CreatePictureLatLon:" & index & "," & Lat & "," & Lon)
        EnableNumeric(index)
    End Sub

    ''' <summary>
    ''' With index 5 the spinner is enabled and capped at 5, so the button can move to mark 5 but
    ''' not 6.
    ''' </summary>
    Private Sub EnableNumeric(ByVal index As Integer)
        NumericUpDown1.Enabled = True
        NumericUpDown1.Maximum = index
    End Sub

    Private Sub UserControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The page's script can then call members of the host control; the spinner stays off until
        ' a mark or picture sets its maximum.
        Me.WebBrowser1.ObjectForScripting = ParentControl '利用ObjectForScripting将对象暴露给脚本调用
        NumericUpDown1.Enabled = False
    End Sub

    ''' <summary>
    ''' The status is saved before navigating because the page can only receive it after loading, in
    ''' DocumentCompleted.
    ''' </summary>
    Public Sub SetUrl(ByVal str_Url As String, ByVal Status As Integer)
        MapStatus = Status
        Me.WebBrowser1.Url = New Uri(str_Url)
    End Sub

    Public Sub SetCenter(ByVal Lat As String, ByVal Lon As String, ByVal Level As String)
        Me.WebBrowser1.Document.InvokeScript("Set_Google_Center", New String() {Lat, Lon, Level})
    End Sub

    Public Sub Move2Mark(ByVal flag As Integer, ByVal index As Integer)
        ' Both integers become strings to fit the script's argument array.
        Me.WebBrowser1.Document.InvokeScript("Move_2_Mark", New String() {flag, index})
    End Sub

    ''' <summary>
    ''' The six data strings are passed unchanged as parallel lists, one entry per point.
    ''' </summary>
    Public Sub DrawLine(ByVal Speeds As String, ByVal Heights As String, ByVal Distances As String, ByVal Times As String, ByVal Lats As String, ByVal Lons As String, ByVal Color As String)
        Me.WebBrowser1.Document.InvokeScript("Set_Google_Line", New String() {Speeds, Heights, Distances, Times, Lats, Lons, Color})
    End Sub

    Public Sub SetPicture(ByVal index As Integer, ByVal str_Title As String, ByVal str_Path As String, ByVal Lat As String, ByVal Lon As String, ByVal str_Content As String)
        ' The index is converted to text along with the other fields.
        Me.WebBrowser1.Document.InvokeScript("CreatePhotoTD", New String() {index, str_Title, str_Path, Lat, Lon, str_Content})
    End Sub

    Public Sub SetMark(ByVal Index As Integer, ByVal Lat As String, ByVal Lon As String, ByVal DelStr As String)
        Me.WebBrowser1.Document.InvokeScript("Set_Google_POI2", New String() {Index, Lat, Lon, DelStr})
    End Sub

    Public Sub DelMark(ByVal Index As Integer)
        Me.WebBrowser1.Document.InvokeScript("Del_Google_POI1", New String() {Index})
    End Sub
    Public Sub DelPhotoMark(ByVal Index As Integer)
        Me.WebBrowser1.Document.InvokeScript("Del_Photo_Mark1", New String() {Index})
    End Sub
    Public Sub ShowTab(ByVal index As Tab)
        Me.WebBrowser1.Document.InvokeScript("ShowTab", New String() {index})
    End Sub

    Public Sub ClearTab(ByVal index As Tab)
        Me.WebBrowser1.Document.InvokeScript("clearOverlays", New String() {index})
    End Sub

    Public Sub ClearTrace()
        Me.WebBrowser1.Document.InvokeScript("ClearTrace", New String() {})
    End Sub

    Public Sub Set_NowIcon(ByVal str_FilePath As String)
        Me.WebBrowser1.Document.InvokeScript("Set_NowIcon", New String() {str_FilePath})
    End Sub

    Public Sub Set_TdCount(ByVal int_TD_Count As String)
        Me.WebBrowser1.Document.InvokeScript("Set_TD_Count", New String() {int_TD_Count})
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Moves to the mark chosen in the spinner, passing the saved map status as the flag; the
        ' Decimal value is narrowed to Integer.
        Move2Mark(MapStatus, NumericUpDown1.Value)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Sample trace of four points: each list has four comma-separated entries in matching
        ' order, drawn in red.
        DrawLine("0,12,15,9", "10,12,15,13", "0,0.11,0.22,0.33", "08:00,08:01,08:02,08:03", "25083359,25084359,25085359,25086359", "121563190,121563290,121563190,121563090", "#FF0000")
        Call ShowTab(Tab.Trace)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Adds five sample photos with indices 1 to 5, then shows the photo tab.
        SetPicture(1, "照片 005", "C:\Documents and Settings\jalnedex\My Documents\My Pictures\照片 005.jpg", "25083859", "121563690", "")
        SetPicture(2, "影像046", "C:\Documents and Settings\jalnedex\My Documents\My Pictures\影像046.jpg", "25084859", "121563690", "")
        SetPicture(3, "媽媽趁我睡覺把我裝箱", "C:\Documents and Settings\jalnedex\My Documents\My Pictures\媽媽趁我睡覺把我裝箱.jpg", "25085859", "121563590", "")
        SetPicture(4, "P7087449", "C:\Documents and Settings\jalnedex\My Documents\My Pictures\P7087449.JPG", "25086859", "121563490", "")
        SetPicture(5, "1-1", "C:\Documents and Settings\jalnedex\My Documents\My Pictures\1-1.jpg", "25087859", "121563390", "")
        Call ShowTab(Tab.Photo)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Clears only the photo tab's overlays.
        ClearTab(Tab.Photo)
    End Sub

    Public Sub SetMapStatus(ByVal Status As Integer)

        Me.WebBrowser1.Document.InvokeScript("SetMapStatus", New String() {Status})
    End Sub

    ''' <summary>
    ''' Runs after every completed load, so each navigation from SetUrl re-sends the saved status to
    ''' the new page.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        SetMapStatus(MapStatus)
    End Sub

    ''' <summary>
    ''' Passes the address text to the page for conversion to a position.
    ''' </summary>
    Public Sub GetLatLngByAddress(ByVal Address As String)
        Me.WebBrowser1.Document.InvokeScript("AddressToLatLng", New String() {Address})
    End Sub

    Public Sub SetContextMenuText(ByVal inputstr As String)
        Me.WebBrowser1.Document.InvokeScript("SetContextMenuText", New String() {inputstr})
    End Sub

    ''' <summary>
    ''' Sends the map ID to the page's CheckInit function.
    ''' </summary>
    Public Sub CheckInitStatus(ByVal MapID As Integer)
        Me.WebBrowser1.Document.InvokeScript("CheckInit", New String() {MapID})
    End Sub

    Public Sub SetLatLonFormat(ByVal Status As Integer)
        Me.WebBrowser1.Document.InvokeScript("setlatlonformat", New String() {Status})
    End Sub

    ''' <summary>
    ''' Asks the page to open the info window of the item with this index.
    ''' </summary>
    Public Sub OpenInfoWindow(ByVal Index As Integer)
        Me.WebBrowser1.Document.InvokeScript("OpenInfo", New String() {Index})
    End Sub

End Class
