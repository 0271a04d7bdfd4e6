Option Strict On
Option Explicit On

Imports SkiaSharp

Namespace Ixdato.DatabaseDesigner.Core

#Region "kleur zones - zonegebeied"
    ''' <summary>
    ''' Beschrijft een zone (bijvoorbeeld een gekleurd vak op het canvas).
    ''' </summary>
    Public Class DbZone
        ''' <summary>
        ''' A new Guid is made for every instance. When loading, the saved Id replaces it, so zone
        ''' links survive a round trip.
        ''' </summary>
        Public Sub New()
            ' Bij aanmaak krijgt elke zone automatisch een unieke GUID
            Id = Guid.NewGuid()
        End Sub

        ''' <summary>
        ''' De kleur van de zone (voor weergave).
        ''' </summary>
        Public Property Color As SKColor

        ''' <summary>
        ''' Uniek ID van de zone (GUID).
        ''' </summary>
        Public Property Id As Guid

        ''' <summary>
        ''' Naam van de zone (ook wel Title of Label genoemd).
        ''' </summary>
        Public Property Name As String

        ''' <summary>
        ''' The copy keeps the original's Id, so tables linked by ZoneId stay in the copied zone.
        ''' </summary>
        Public Function Clone() As DbZone
            Return New DbZone With {
                .Id = Me.Id,
                .Name = Me.Name,
                .Color = Me.Color
            }
        End Function

    End Class
#End Region

End Namespace
