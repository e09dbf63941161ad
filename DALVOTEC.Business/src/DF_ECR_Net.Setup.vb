Option Strict On
Option Explicit On
Option Infer On

Partial Public Class DF_ECR_Net

    ''' <summary>
    ''' Every model with its picture, the driver's description and the setup the driver suggests
    ''' for it. The driver suggests a setup for its current model only, so each model is set in
    ''' turn and the setup in force before is put back at the end.
    ''' </summary>
    Public ReadOnly Property ECRModels As List(Of ECR)
        Get
            Dim Models As New List(Of ECR)
            Dim Current = myDF_ECR.ECRSetup
            Try
                For Each Key As ECRModel In [Enum].GetValues(GetType(ECRModel))
                    Dim SetUp = Current
                    SetUp.ECRModel = CType(Key, DF_ECR.ECRModel)
                    myDF_ECR.set_ECR_Setup(SetUp)
                    Models.Add(New ECR With {.Model = Key.ToString, .Key = Key, .Image = Picture(Key),
                                             .OriginalSignature = myDF_ECR.get_ECRDescription(SetUp.ECRModel),
                                             .SetUpSuggested = myDF_ECR.ECR_SetUpSuggested})
                Next
            Finally
                myDF_ECR.set_ECR_Setup(Current)
            End Try
            Return Models
        End Get
    End Property

    ''' <summary>
    ''' Passes a setup to the driver: the counterpart of get_ECRSetup.
    ''' </summary>
    Public Sub set_ECRSetup(ByVal Info As ECRSetUp)
        myDF_ECR.set_ECR_Setup(convertECRSetUpToVB6(Info))
    End Sub

End Class
