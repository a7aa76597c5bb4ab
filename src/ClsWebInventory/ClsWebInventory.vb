Imports System.Globalization
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace ClsWebInventory

    Public Class Shop_Data
        Public ShopID As Integer
        Public ShopName As String = ""
    End Class

    Public Class Staff_Data
        Public StaffFirstName As String = ""
        Public StaffLastName As String = ""
    End Class

    Public Class ListItem_Data
        Public Text As String = ""
        Public Value As Integer
    End Class

    Public Class DropDownListDate_Data
        Public Text As String = ""
        Public Value As Integer
    End Class

    Public Class Shops

        'Releases the documents of this type that staff hold open (staffID 0: every staff)
        Public Shared Sub ClearCurrentStaffAccessDocument(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffID As Integer, ByVal documentTypeID As Integer)
            ' The @staffID=0 test lets one statement serve both cases: with staffID 0 the OR is
            ' true for every row, so only the document type limits what is deleted.
            objDB.sqlExecute("DELETE FROM staff_access_document WHERE DocumentTypeID=@typeID AND (@staffID=0 OR StaffID=@staffID)", objCnn, "@typeID", documentTypeID, "@staffID", staffID)
        End Sub

        'The inventories that this staff role works on
        Public Shared Function InventoryDefault(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffRoleID As Integer, ByVal shopList As List(Of Shop_Data), ByRef resultText As String) As Boolean
            Try
                ' Rows come in ShopID order and are appended to the caller's shopList, so any
                ' entries already in it stay ahead of them.
                Dim dtTable As DataTable = objDB.List("SELECT s.ShopID, s.ShopName FROM shop_data s INNER JOIN staffrole_shop r ON r.ShopID=s.ShopID WHERE r.StaffRoleID=@roleID ORDER BY s.ShopID", objCnn, "@roleID", staffRoleID)
                For Each row As DataRow In dtTable.Rows
                    ' The row values are converted implicitly to Integer and String, so a NULL
                    ' ShopName throws here and is reported through resultText.
                    shopList.Add(New Shop_Data With {.ShopID = row("ShopID"), .ShopName = row("ShopName")})
                Next
                Return True
            Catch ex As Exception
                ' On any error the message goes to resultText and False is returned, and shops
                ' added before the failure stay in shopList.
                resultText = ex.Message
                Return False
            End Try
        End Function

        Public Class DropDownListDate

            'This year and the years before it, numberOfYears in all, newest first
            Public Shared Function Year(ByVal langID As Integer, ByVal numberOfYears As Integer) As List(Of DropDownListDate_Data)
                Dim entList As New List(Of DropDownListDate_Data)
                ' The loop counts down from the current year. If that year is Y and numberOfYears
                ' is 3, the items are Y, Y-1 and Y-2. With numberOfYears 0 or less, the end lies
                ' above the start, so the list is empty.
                For y As Integer = Now.Year To Now.Year - numberOfYears + 1 Step -1
                    entList.Add(New DropDownListDate_Data With {.Text = y, .Value = y})
                Next
                Return entList
            End Function

            Public Shared Function Month(ByVal langID As Integer) As List(Of DropDownListDate_Data)
                Dim entList As New List(Of DropDownListDate_Data)
                For m As Integer = 1 To 12
                    ' Names come from the en-US culture whatever langID is, so the list is January
                    ' through December in English, with values 1 to 12.
                    entList.Add(New DropDownListDate_Data With {.Text = CultureInfo.GetCultureInfo("en-US").DateTimeFormat.GetMonthName(m), .Value = m})
                Next
                Return entList
            End Function

            Public Shared Function Day(ByVal langID As Integer) As List(Of DropDownListDate_Data)
                Dim entList As New List(Of DropDownListDate_Data)
                ' Every month gets all 31 days, because the list is built without knowing the
                ' chosen month or year.
                For d As Integer = 1 To 31
                    entList.Add(New DropDownListDate_Data With {.Text = d, .Value = d})
                Next
                Return entList
            End Function

        End Class

    End Class

    Public Class Documents

        'Document status: -1 lists every status
        Public Shared Function Status(ByVal langID As Integer) As List(Of ListItem_Data)
            Dim entList As New List(Of ListItem_Data)
            ' names and values are parallel arrays, so entry i of one pairs with entry i of the
            ' other. The loop runs over values, so a shorter names array would throw and extra
            ' names would be left out.
            Dim names() As String = {"All", "Working", "Approved", "Completely Received", "Partially Received", "Cancelled", "Cancelled by System"}
            Dim values() As Integer = {-1, 0, 1, 2, 3, 4, 99}
            For i As Integer = 0 To values.Length - 1
                entList.Add(New ListItem_Data With {.Text = names(i), .Value = values(i)})
            Next
            Return entList
        End Function

    End Class

    Public Class Staffs

        ''' <summary>
        ''' Database errors are not caught here and reach the caller. Only a missing staff row is
        ''' reported through resultText. When several rows match, the first one is used.
        ''' </summary>
        Public Shared Function StaffInfo(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffID As Integer, ByRef staffData As Staff_Data, ByRef resultText As String) As Boolean
            Dim dtTable As DataTable = objDB.List("SELECT StaffFirstName, StaffLastName FROM staffs WHERE StaffID=@staffID", objCnn, "@staffID", staffID)
            If dtTable.Rows.Count = 0 Then
                resultText = "Staff not found"
                Return False
            End If
            staffData = New Staff_Data With {.StaffFirstName = dtTable.Rows(0)("StaffFirstName"), .StaffLastName = dtTable.Rows(0)("StaffLastName")}
            Return True
        End Function

    End Class

End Namespace
