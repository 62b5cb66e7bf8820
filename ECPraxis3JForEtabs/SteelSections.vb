' Loads steel section data through a EuroProLoader and exposes the resulting Sections hashtable.
Option Strict Off
Imports System.Data.OleDb


Public Class SteelSections

    Public Sections As New Hashtable


    Public Sub Read()
        Try
            Dim euroProLoader As New FileLoaders.Libs.Sections.EuroProLoader
            euroProLoader.Load()

            ' Reached only if Load succeeds, so a failed load keeps the previous table.
            Sections = euroProLoader.Sections
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
