Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports Xunit

''' <summary>
''' The service contracts compiled into App (CH/src) and the types their operations carry: PI.Entity's
''' (lib/PI.Entity), PI.Business.BaseFilters and the other types written for them, and the business layer's.
''' </summary>
Public Class ContractTypesTests

    ''' <summary>
    ''' Each contract can be described for a host (no two operations under one name), and every type written
    ''' for the contracts (PI.Entity's, BaseFilters, LookupWindow, EstablishmentService) that an operation takes
    ''' or answers is written by WCF's JSON serializer: a broken data contract fails here, not at the first call
    ''' of the mobile app.
    ''' </summary>
    <Fact>
    Public Sub EveryContractDescribesAndItsTypesSerialize()
        Dim contracts = GetType(CH.ServiceContract.IFeedback).Assembly.GetTypes().
            Where(Function(t) t.IsInterface AndAlso t.IsDefined(GetType(ServiceContractAttribute), False)).ToList()
        Assert.NotEmpty(contracts)
        Dim types As New HashSet(Of Type)
        For Each contract In contracts
            Assert.NotNull(ContractDescription.GetContract(contract))
            For Each op In contract.GetMethods()
                AddCarried(op.ReturnType, types)
                For Each p In op.GetParameters()
                    AddCarried(p.ParameterType, types)
                Next
            Next
        Next
        Dim failed As New List(Of String)
        Dim written = types.Where(Function(t) t.Assembly Is GetType(PI.Entity.CustomDictionary).Assembly OrElse
                                                t Is GetType(PI.Business.BaseFilters) OrElse t Is GetType(IxteVex.LookupWindow) OrElse
                                                t Is GetType(IxteVex.EstablishmentService)).ToList()
        Assert.NotEmpty(written)
        For Each t In written
            Try
                Using ms As New MemoryStream
                    Call New DataContractJsonSerializer(t).WriteObject(ms, Activator.CreateInstance(t))
                End Using
            Catch ex As Exception
                failed.Add(t.FullName & ": " & If(ex.InnerException, ex).ToString())
            End Try
        Next
        Assert.True(failed.Count = 0, String.Join(Environment.NewLine, failed))
    End Sub

    ''' <summary>The project's own types a parameter or result carries: element types of arrays, lists and tuples.</summary>
    Private Shared Sub AddCarried(ByVal t As Type, ByVal types As HashSet(Of Type))
        If t.IsByRef OrElse t.IsArray Then
            AddCarried(t.GetElementType(), types)
        ElseIf t.IsGenericType Then
            For Each a In t.GetGenericArguments()
                AddCarried(a, types)
            Next
        ElseIf t.IsClass AndAlso Not (If(t.Namespace, "") = "System" OrElse If(t.Namespace, "").StartsWith("System.")) Then
            types.Add(t)
        End If
    End Sub

End Class
