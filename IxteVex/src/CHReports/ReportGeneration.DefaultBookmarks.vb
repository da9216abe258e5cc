' For one checklist execution, adds a default "information unavailable" text row for each of three
' placeholders whose values come from project data rather than from answered questions. Each
' placeholder is handled by the same block: a join finds whether the execution's service type is
' configured with that bookmark, a second count checks whether the execution already has a row for
' it, and only then is a row inserted and saved. The three blocks share one data context and one
' reused variable, and each one commits on its own. Web faults are passed on to the caller, while
' any other error is logged and swallowed.
Imports System.Data.Linq
Imports System.Linq.Expressions
Imports System.ServiceModel
Imports System.Web
Imports BralaVex
Imports Microsoft.VisualBasic
Imports Ionic.Zip
Imports WELMERIA.Utilities
Imports WELMERIA.Notifications
Imports System.ServiceModel.Web
Imports System.Linq.Dynamic.Core
Imports LORLARIA.Utilities
Imports LORLARIA.WordReport

Namespace CHReports

    Partial Public Class ReportGeneration
        Inherits BaseBusiness

#Region "Update Fields from previous options selected"

#Region "IFC"


        Private Sub UpdateDefaultBookMarks(executionId As Int64)

            ' Every query below reads this local copy of the execution id.
            Dim tmpexecutionId As Int64 = executionId

            Try
                Using _context = New BrareVio()

                    'updates the bookmarks with default value in case of 
                    '[#NomeProjectista#]
                    '[#NomeInstaladora#]
                    '[#TermoResponsabilidade#]
                    ' this occurs because there is no question for these placeholders as they automatically come from 
                    'project information

                    'update for this placeholders of empty value
                    Dim VerificationConstraintsCount As Integer
                    ' Reused by all three blocks, but each block assigns it a new instance before
                    ' inserting, because the context tracks the object handed to InsertOnSubmit.
                    Dim UpdatePlaceholder As PI_CHEX_PLTEXT


                    '---------------------------------------------------------------
                    'Fill the Design ESPCI Name that comes from Project Data
                    VerificationConstraintsCount = (From CE In _context.PI_ChecklistExecutions
                                                    Join CC In _context.PI_ChecklistConfigurations On CE.ServiceTypeID_DormeVelMastServiceType Equals CC.ServiceTypeID_DormeVelMastServiceType
                                   Where CE.ID = tmpexecutionId _
                                   AndAlso CC.BookMarkName = "[#NomeProjectista#]").Count()

                    ' The join counts configuration rows for the execution's service type that use
                    ' this bookmark. If the execution id does not exist, or its service type never
                    ' uses the bookmark, the count is 0 and nothing is added. A count of 2 from
                    ' duplicate configuration rows still leads to at most one insert.
                    If VerificationConstraintsCount > 0 Then

                        ' Checks for an existing row so the method can run again without adding
                        ' duplicates. For example, a second call after a first insert finds 1 row
                        ' and skips this block.
                        VerificationConstraintsCount = (From CP In _context.PI_CHEX_PLTEXTs
                          Where CP.ID_PI_ChecklistExecution = tmpexecutionId AndAlso CP.PlaceholderName = "[#NomeProjectista#]").Count()

                        If VerificationConstraintsCount = 0 Then
                            'Placeholder doesn't exist, must add it
                            UpdatePlaceholder = New PI_CHEX_PLTEXT
                            UpdatePlaceholder.ID_PI_ChecklistExecution = tmpexecutionId
                            ' The detail id is zero rather than the id of a detail row.
                            UpdatePlaceholder.ID_PI_ChecklistExecutionDetails = 0
                            UpdatePlaceholder.PlaceholderName = "[#NomeProjectista#]"
                            UpdatePlaceholder.PlaceholderValue = "(Informação Indisponível)"
                            ' The creation date comes from the shared GetCurrentDateTime helper,
                            ' called with these fixed arguments in all three blocks.
                            UpdatePlaceholder.CreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                            UpdatePlaceholder.StyleName = Nothing
                            _context.PI_CHEX_PLTEXTs.InsertOnSubmit(UpdatePlaceholder)
                            ' Saved straight away, so this row stays stored even if a later block
                            ' throws and the error is swallowed below.
                            _context.SubmitChanges()
                        End If
                    End If

                    '--------------------------------------------------------------


                    '---------------------------------------------------------------
                    'Fill the Installer Company Name that comes from Project Data
                    VerificationConstraintsCount = (From CE In _context.PI_ChecklistExecutions
                                                    Join CC In _context.PI_ChecklistConfigurations On CE.ServiceTypeID_DormeVelMastServiceType Equals CC.ServiceTypeID_DormeVelMastServiceType
                                   Where CE.ID = tmpexecutionId _
                                   AndAlso CC.BookMarkName = "[#NomeInstaladora#]").Count()

                    ' Same check as the first block, now for the installer company bookmark. The
                    ' count variable is overwritten here, so no earlier result carries over into
                    ' this block.
                    If VerificationConstraintsCount > 0 Then

                        VerificationConstraintsCount = (From CP In _context.PI_CHEX_PLTEXTs
                          Where CP.ID_PI_ChecklistExecution = tmpexecutionId AndAlso CP.PlaceholderName = "[#NomeInstaladora#]").Count()

                        ' A row for this bookmark that is already present, whatever its value,
                        ' stops the default from being written.
                        If VerificationConstraintsCount = 0 Then
                            'Placeholder doesn't exist, must add it
                            UpdatePlaceholder = New PI_CHEX_PLTEXT
                            UpdatePlaceholder.ID_PI_ChecklistExecution = tmpexecutionId
                            UpdatePlaceholder.ID_PI_ChecklistExecutionDetails = 0
                            UpdatePlaceholder.PlaceholderName = "[#NomeInstaladora#]"
                            UpdatePlaceholder.PlaceholderValue = "(Informação Indisponível)"
                            UpdatePlaceholder.CreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                            UpdatePlaceholder.StyleName = Nothing
                            _context.PI_CHEX_PLTEXTs.InsertOnSubmit(UpdatePlaceholder)
                            _context.SubmitChanges()
                        End If
                    End If

                    '--------------------------------------------------------------

                    '---------------------------------------------------------------
                    'Fill the Statement of Responsibility that comes from Project Data
                    VerificationConstraintsCount = (From CE In _context.PI_ChecklistExecutions
                                                    Join CC In _context.PI_ChecklistConfigurations On CE.ServiceTypeID_DormeVelMastServiceType Equals CC.ServiceTypeID_DormeVelMastServiceType
                                   Where CE.ID = tmpexecutionId _
                                   AndAlso CC.BookMarkName = "[#TermoResponsabilidade#]").Count()

                    ' Last of the three blocks, for the statement of responsibility bookmark. It
                    ' works the same way and is independent of the two before it.
                    If VerificationConstraintsCount > 0 Then

                        VerificationConstraintsCount = (From CP In _context.PI_CHEX_PLTEXTs
                          Where CP.ID_PI_ChecklistExecution = tmpexecutionId AndAlso CP.PlaceholderName = "[#TermoResponsabilidade#]").Count()

                        ' Each bookmark is checked on its own, so after a partial earlier run only
                        ' the rows that are still missing get added.
                        If VerificationConstraintsCount = 0 Then
                            'Placeholder doesn't exist, must add it
                            UpdatePlaceholder = New PI_CHEX_PLTEXT
                            UpdatePlaceholder.ID_PI_ChecklistExecution = tmpexecutionId
                            UpdatePlaceholder.ID_PI_ChecklistExecutionDetails = 0
                            UpdatePlaceholder.PlaceholderName = "[#TermoResponsabilidade#]"
                            UpdatePlaceholder.PlaceholderValue = "(Informação Indisponível)"
                            UpdatePlaceholder.CreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                            UpdatePlaceholder.StyleName = Nothing
                            _context.PI_CHEX_PLTEXTs.InsertOnSubmit(UpdatePlaceholder)
                            ' Each block commits separately, so a failure here does not undo the
                            ' rows already saved for the other two bookmarks.
                            _context.SubmitChanges()
                        End If
                    End If

                    '--------------------------------------------------------------
                End Using

            Catch WebFaultEx As WebFaultException(Of ExceptionContainer)
                ' Web faults go back to the caller unchanged instead of being logged as a general
                ' error.
                Throw WebFaultEx

            Catch ex As Exception
                ' Any other error is only logged. The caller continues with whatever rows were
                ' committed before the failure and gets no sign that a default is missing.
                Logger.ErrorLog(ex)

            End Try

        End Sub

#End Region

#End Region

    End Class

End Namespace
