Imports System.Reflection

''' <summary>
''' Holds the class and method names used in log entries.
''' </summary>
Public Class RSMethodBase

#Region "Properties"
    Public Property ClassName As String
    Public Property MethodName As String
#End Region

#Region "Methods"
    Public Sub New()
    End Sub

    Public Sub New(method As MethodBase)
        ' Guarda o Nome da Class que originou o *method*
        ' [Usado para Log]
        Try
            ' Both helpers return "" instead of throwing, so these properties are never left
            ' Nothing.
            ClassName = GetClassName(method)
            ' Guarda o Nome do Método que originou o *method*
            ' [Usado para Log]
            MethodName = GetMethodName(method)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Retorna o Nome da Class que originou o *method*
    ''' </summary>
    ''' <param name="method"></param>
    ''' <returns>Nome da classe</returns>
    ''' <remarks></remarks>
    Public Shared Function GetClassName(method As MethodBase) As String
        GetClassName = ""
        Try
            With method
                ' For a nested type, the outer class is reported. For example, a method in
                ' Outer+Inner logs "Outer".
                If .ReflectedType.DeclaringType IsNot Nothing Then
                    GetClassName = .ReflectedType.DeclaringType.Name
                Else
                    GetClassName = .DeclaringType.Name
                End If
            End With
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Retorna o Nome do Método que originou o *method*
    ''' </summary>
    ''' <param name="method"></param>
    ''' <returns>Nome do método</returns>
    ''' <remarks></remarks>
    Public Shared Function GetMethodName(method As MethodBase) As String
        GetMethodName = ""

        Try
            With method

                If .ReflectedType.DeclaringType IsNot Nothing AndAlso .DeclaringType.Name.Contains("_") Then
                    ' For a nested type whose name holds "_", the method name is the last "_"-separated piece of the
                    ' type name. For example, "Closure_12_Salvar" gives "Salvar".
                    GetMethodName = .DeclaringType.Name.Split("_")(.DeclaringType.Name.Split("_").Count - 1)
                Else
                    GetMethodName = .Name
                End If
            End With
        Catch
        End Try
    End Function
#End Region


End Class
