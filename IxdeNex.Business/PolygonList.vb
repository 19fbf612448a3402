' Loads polygons and their vertices through two stored procedures, then answers whether a
' coordinate falls in any loaded polygon. LoadInfoDirect must run first; on an empty list,
' InRegionActive returns False.
Imports DVO.Core.DataAccess

Public Class PolygonList
    Inherits List(Of Polygon)

    Public Sub LoadInfoDirect(ByVal Reload As Boolean)
        ' Skips the database when data is already loaded, unless Reload forces a refresh.
        If Not Reload AndAlso Me.Count > 0 Then Exit Sub

        Dim da As New DVO.Core.DataAccess.DataAccess(IxdeNex.Business.Modulo.TXONSQLConnection)

        Dim lPolygons As New List(Of Object)
        Dim lPoints As New List(Of Object)

        Dim params As New List(Of IDbDataParameter)
        da.CreateInParam("@LastUpdateDate", SqlDbType.DateTime, Date.Now, params)
        da.CreateOutPutParam("@Return", SqlDbType.Int, params, 0)

        If da.ExecReaderProcedure("usp_IxdeNex_GetRegionActiveInfo_Select", lPolygons, False, Nothing) Then
            If da.ExecReaderProcedure("usp_IxdeNex_GetRegionActivePolygon_Select", lPoints, False, Nothing) Then
                ' Clearing happens only after both reads succeed, so a failed read leaves the
                ' previous polygons in place.
                Me.Clear()
                For Each row In lPolygons
                    Dim plist As New PointList
                    For Each row2 In lPoints
                        ' Column 0 links each vertex row to its polygon row. Vertex rows give
                        ' latitude and longitude in columns 1 and 2, and polygon rows give name,
                        ' active and date in columns 1 to 3.
                        If row2(0) = row(0) Then
                            plist.Add(New Point(row2(1), row2(2)))
                        End If
                    Next

                    Me.Add(New Polygon(row(1), row(2), plist, row(3)))
                Next
            End If
        End If
    End Sub

    Public Function InRegionActive(ByVal lat As Double, ByVal lng As Double) As Boolean
        For Each pData As Polygon In Me
            ' Returns on the first polygon that contains the point; a new Point is built for each
            ' test.
            If pData.Contains(New Point(lat, lng)) Then
                InRegionActive = True
                Exit Function
            End If
        Next

        InRegionActive = False
    End Function

End Class
