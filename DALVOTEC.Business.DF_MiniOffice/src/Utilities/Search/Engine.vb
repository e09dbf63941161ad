#Region "Imports"
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Search.Parameters
#End Region

Namespace Utilities.Search

#Region "Enum"

#End Region

    ''' <summary>
    ''' Holds one instance each of Banche, ComuniCodiciPostali, ComuniCodiciCatastali,
    ''' ComuniCodiciFiscali, PrefissiTelefoniciNazionali and PrefissiTelefoniciInternazionali, so a
    ''' caller can set up all six parameter objects through a single object.
    ''' </summary>
    Public Class Engine

#Region "Private"

        ''' <summary>
        ''' Each field is created when the Engine is constructed, so every getter returns an object
        ''' before any setter has run. For Banche, which is a class, the getter hands out the stored
        ''' reference, so filters set through Engine.Banche change the Engine's own object.
        ''' </summary>
        Private _Banche As Parameters.Banche = New Parameters.Banche()
        Private _ComuniCodiciPostali As Parameters.ComuniCodiciPostali = New Parameters.ComuniCodiciPostali
        Private _ComuniCodiciCatastali As Parameters.ComuniCodiciCatastali = New Parameters.ComuniCodiciCatastali
        Private _ComuniCodiciFiscali As Parameters.ComuniCodiciFiscali = New Parameters.ComuniCodiciFiscali
        Private _PrefissiTelefoniciInternazionali As Parameters.PrefissiTelefoniciInternazionali = New Parameters.PrefissiTelefoniciInternazionali
        Private _PrefissiTelefoniciNazionali As Parameters.PrefissiTelefoniciNazionali = New Parameters.PrefissiTelefoniciNazionali

#End Region

#Region "Public"

        ''' <summary>
        ''' The setter stores whatever is assigned without any check, so assigning Nothing makes
        ''' later reads of Banche return Nothing.
        ''' </summary>
        Public Property Banche() As Parameters.Banche
            Get
                Return _Banche
            End Get
            Set(ByVal value As Parameters.Banche)
                _Banche = value
            End Set
        End Property

        ''' <summary>
        ''' Like Banche, each of the remaining five properties passes straight through to its field
        ''' created above, with no validation in the setter.
        ''' </summary>
        Public Property ComuniCodiciPostali() As ComuniCodiciPostali
            Get
                Return _ComuniCodiciPostali
            End Get
            Set(ByVal value As ComuniCodiciPostali)
                _ComuniCodiciPostali = value
            End Set
        End Property

        Public Property ComuniCodiciFiscali() As ComuniCodiciFiscali
            Get
                Return _ComuniCodiciFiscali
            End Get
            Set(ByVal value As ComuniCodiciFiscali)
                _ComuniCodiciFiscali = value
            End Set
        End Property

        Public Property ComuniCodiciCatastali() As ComuniCodiciCatastali
            Get
                Return _ComuniCodiciCatastali
            End Get
            Set(ByVal value As ComuniCodiciCatastali)
                _ComuniCodiciCatastali = value
            End Set
        End Property

        Public Property PrefissiTelefoniciNazionali() As PrefissiTelefoniciNazionali
            Get
                Return _PrefissiTelefoniciNazionali
            End Get
            Set(ByVal value As PrefissiTelefoniciNazionali)
                _PrefissiTelefoniciNazionali = value
            End Set
        End Property

        Public Property PrefissiTelefoniciInternazionali() As PrefissiTelefoniciInternazionali
            Get
                Return _PrefissiTelefoniciInternazionali
            End Get
            Set(ByVal value As PrefissiTelefoniciInternazionali)
                _PrefissiTelefoniciInternazionali = value
            End Set
        End Property

#End Region


    End Class

End Namespace
