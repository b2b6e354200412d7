' Stand-in for System.Configuration.Install's Installer, whose Install Mono leaves empty: here it
' installs each installer of its collection in turn, in the same context.
Imports System.Collections.Specialized

Namespace System.Configuration.Install

    Public Class InstallContext
        Public ReadOnly Property Parameters As New StringDictionary()
    End Class

    Public Class InstallerCollection
        Inherits CollectionBase

        Private ReadOnly _owner As Installer

        Friend Sub New(owner As Installer)
            _owner = owner
        End Sub

        Public Function Add(value As Installer) As Integer
            value.Parent = _owner
            Return List.Add(value)
        End Function
    End Class

    Public Class Installer
        Public Property Context As InstallContext
        Public Property Parent As Installer

        Public ReadOnly Property Installers As InstallerCollection

        Public Sub New()
            Installers = New InstallerCollection(Me)
        End Sub

        ''' <summary>
        ''' A null stateSaver goes on to the children here, where .NET Framework's Installer.Install
        ''' throws ArgumentException.
        ''' </summary>
        Public Overridable Sub Install(stateSaver As IDictionary)
            For Each child As Installer In Installers
                child.Context = Context
                child.Install(stateSaver)
            Next
        End Sub
    End Class

End Namespace
