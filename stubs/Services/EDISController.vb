' Replaces the maker's card reader controller (TALMEBEX.EDISController) over the stubs/EDIS device stand-in.
Imports TALMEBEX.EDISController.Interface.Services

Namespace TALMEBEX.EDISController.Interface.Services

    Public Interface IEDISService
        ''' <summary>"" when a reader is there, otherwise the error text.</summary>
        Function InitializeEDIS() As String
        ReadOnly Property EDIS As Global.EDIS.EDIS
        Function ReadPAN() As String
    End Interface

End Namespace

Namespace TALMEBEX.EDISController.Services

    Public Class EDISService
        Implements IEDISService

        Private ReadOnly _reader As New Global.EDIS.EDIS()

        Public Function InitializeEDIS() As String Implements IEDISService.InitializeEDIS
            Return _reader.Connect()
        End Function

        Public ReadOnly Property EDIS As Global.EDIS.EDIS Implements IEDISService.EDIS
            Get
                Return _reader
            End Get
        End Property

        Public Function ReadPAN() As String Implements IEDISService.ReadPAN
            Return _reader.ReadPAN()
        End Function

    End Class

End Namespace
