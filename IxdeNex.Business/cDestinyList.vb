''' <summary>
''' The stops of a ride as the app sends them (root cDestiny items). GetDataTable gives the rows
''' for the @CorridaDestino table parameter, GetSyroLorDestinyList the same stops as the dispatch
''' proxy's syroLor.Service.cDestinyList; both keep list order.
''' </summary>
Public Class cDestinyList
    Inherits List(Of cDestiny)

    Public Function GetDataTable() As DataTable
        Dim dt As New DataTable("CorridaDestino")
        dt.Columns.Add("Latitude", GetType(Double))
        dt.Columns.Add("Longitude", GetType(Double))
        dt.Columns.Add("Address", GetType(String))
        dt.Columns.Add("Order", GetType(Integer))
        dt.Columns.Add("Obs", GetType(String))
        For Each d In Me
            dt.Rows.Add(d.Latitude, d.Longitude, d.Address, d.Order, d.Obs)
        Next
        Return dt
    End Function

    Public Function GetSyroLorDestinyList() As syroLor.Service.cDestinyList
        Dim lst As New syroLor.Service.cDestinyList
        For Each d In Me
            lst.Add(New syroLor.Service.cDestiny With {.latitude = d.Latitude, .longitude = d.Longitude, .address = d.Address, .order = d.Order, .obs = d.Obs})
        Next
        Return lst
    End Function
End Class
