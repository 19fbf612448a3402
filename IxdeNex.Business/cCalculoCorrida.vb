' Loads the pricing values for one codGarnevio from a stored procedure and exposes them as
' serializable properties. A caller sets codGarnevio and then calls LoadInfo, which runs
' usp_SyroLor_GetCalculoCorrida, copies columns 0 to 9 of each returned row into the ten
' DataMember properties and sets Loaded. Failures are logged and swallowed, so Loaded is the only
' signal that data arrived. The object is then typically returned inside
' cResponseCalculoCorrida.v.
Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports VB = Microsoft.VisualBasic
Imports System.Linq
Imports System.Data

Imports System.Data.SqlClient 'Nugget

Imports System.Web

<DataContract()>
Public Class cCalculoCorrida

    Private _valorKm As Double
    <DataMember()>
    Public Property valorKm() As Double
        Get
            Return _valorKm
        End Get
        Set
            _valorKm = Value
        End Set
    End Property

    Private _bandeirada As Double
    <DataMember()>
    Public Property bandeirada() As Double
        Get
            Return _bandeirada
        End Get
        Set
            _bandeirada = Value
        End Set
    End Property

    Private _formulaKM As Integer
    <DataMember()>
    Public Property formulaKM() As Integer
        Get
            Return _formulaKM
        End Get
        Set
            _formulaKM = Value
        End Set
    End Property

    Private _valorMin As Double
    <DataMember()>
    Public Property valorMin() As Double
        Get
            Return _valorMin
        End Get
        Set
            _valorMin = Value
        End Set
    End Property

    ''' <summary>
    ''' Serialized under the name discountRule through the Name argument, as are the five DataMember
    ''' properties that follow under their lowercase-initial names; the first four properties keep
    ''' their own names.
    ''' </summary>
    Private _DiscountRule As Integer
    <DataMember(name:="discountRule")>
    Public Property DiscountRule() As Integer
        Get
            Return _DiscountRule
        End Get
        Set
            _DiscountRule = Value
        End Set
    End Property

    Private _DiscountRuleType As Integer
    <DataMember(name:="discountRuleType")>
    Public Property DiscountRuleType() As Integer
        Get
            Return _DiscountRuleType
        End Get
        Set
            _DiscountRuleType = Value
        End Set
    End Property

    Private _MaxDiscountAllowed As Double
    <DataMember(name:="maxDiscountAllowed")>
    Public Property MaxDiscountAllowed() As Double
        Get
            Return _MaxDiscountAllowed
        End Get
        Set
            _MaxDiscountAllowed = Value
        End Set
    End Property

    Private _ValorMinDiscount As Double
    <DataMember(name:="valorMinDiscount")>
    Public Property ValorMinDiscount() As Double
        Get
            Return _ValorMinDiscount
        End Get
        Set
            _ValorMinDiscount = Value
        End Set
    End Property

    Private _ValorMinOffType As Double
    <DataMember(name:="valorMinOffType")>
    Public Property ValorMinOffType() As Double
        Get
            Return _ValorMinOffType
        End Get
        Set
            _ValorMinOffType = Value
        End Set
    End Property

    Private _PriceMinDiscountApp As Double
    <DataMember(name:="priceMinDiscountApp")>
    Public Property PriceMinDiscountApp() As Double
        Get
            Return _PriceMinDiscountApp
        End Get
        Set
            _PriceMinDiscountApp = Value
        End Set
    End Property

    ''' <summary>
    ''' codGarnevio and Loaded have no DataMember attribute, so they are never serialized.
    ''' </summary>
    Public codGarnevio As String
    ''' <summary>
    ''' Starts False and is set only inside LoadInfo, after all ten columns of a row have been
    ''' copied. A False value therefore means that no row came back or that the first row failed to
    ''' convert.
    ''' </summary>
    Public Loaded As Boolean


    ''' <summary>
    ''' Set codGarnevio before calling, since it is the only query parameter.
    ''' </summary>
    Public Sub LoadInfo()

        ' Any exception, whether from the connection, the procedure or a column conversion, ends
        ' up in the Catch and is not rethrown, so callers must check Loaded rather than expect an
        ' error.
        Try
            Dim oData As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
            Dim dadosOver As New List(Of Object)

            Dim vaParamsCM As New List(Of IDbDataParameter)

            vaParamsCM.Add(oData.CreateInParam("@CodGarnevio", SqlDbType.VarChar, Me.codGarnevio))


            ' Rows are read only when this call returns True; a False result leaves every property
            ' and Loaded unchanged and logs nothing.
            If oData.ExecReaderProcedure("usp_SyroLor_GetCalculoCorrida", vaParamsCM, dadosOver, False, Nothing) Then
                If Not dadosOver Is Nothing AndAlso dadosOver.Count > 0 Then
                    ' Each row overwrites the same properties, so the last row wins. For example,
                    ' if two rows carry valorKm 2.0 and then 2.5, the object ends with 2.5.
                    For Each i As Object In dadosOver
                        ' Columns are mapped by position through late-bound indexing, and
                        ' DiscountRuleType comes from column 9, not the column next to
                        ' DiscountRule. A DBNull column cannot be converted to Double or Integer
                        ' and throws, which leaves the remaining properties at their prior values.
                        Me.valorKm = i(0)
                        Me.bandeirada = i(1)
                        Me.formulaKM = i(2)
                        Me.valorMin = i(3)
                        Me.DiscountRule = i(4)
                        Me.MaxDiscountAllowed = i(5)
                        Me.ValorMinDiscount = i(6)
                        Me.ValorMinOffType = i(7)
                        Me.PriceMinDiscountApp = i(8)
                        Me.DiscountRuleType = i(9)
                        Me.Loaded = True
                    Next
                End If
            End If
        Catch ex As Exception
            ' Logs the class and method names, the exception and the codGarnevio for context; the
            ' remaining arguments are passed through exactly as given.
            Common.FixErrors.TrataErroAsync("cCalculoCorrida",
            "LoadInfo", ex, True, "CodGarnevio: " & Me.codGarnevio, False, "XX")
        End Try

    End Sub

End Class
