' Declares two enumerations nested in ReportGeneration that give fixed integer codes for kinds of
' files and for service types.
Imports BralaVex
Imports Ionic.Zip
Imports PI.Utilities.ExcelWriter
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports PI.WordReport
Imports CHB = IxteVex.CHReports.IxteVex
Imports System.Drawing.Imaging
Imports System.Drawing
Imports PI.Utilities.ExcelWriter.IO
Imports PI.Utilities.ExcelWriter.Drawing
Imports PI.Utilities.Formatters
Imports System.Web.UI.WebControls
Imports PI.Utilities.ExcelWriter.Utils

Namespace CHReports

    Partial Public Class ReportGeneration
        Inherits BaseBusiness


        ''' <summary>
        ''' Codes run from 1 to 15 with nothing at 0, so an unassigned FileType variable holds 0,
        ''' which matches no named member.
        ''' </summary>
        Enum FileType
            Template = 1
            SubTemplate = 2
            MainReport = 3
            SubReport = 4
            InternalMessage = 5
            ProjectDocument = 6
            MainReportPDF = 7
            ServiceType = 8
            ImageFile = 9
            LogFile = 10
            MappedTemplate = 11
            PEFiles = 12
            LITEAttachment = 13
            DocumentManagement = 14
#Region " Signature "
            ''' <summary>
            ''' The region only groups this member and leaves its value at 15.
            ''' </summary>
            Signature = 15
#End Region
        End Enum

        ''' <summary>
        ''' Values start at 0, so an unassigned ServiceType variable equals G1.
        ''' </summary>
        Enum ServiceType
            G1 = 0
            G2 = 1
            G3 = 2
        End Enum

    End Class

End Namespace
