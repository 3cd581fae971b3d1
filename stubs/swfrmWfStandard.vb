' Stand-in for the host program's standard screen form, which the screens inherit.
Namespace Melralin.Solutions.swfrmWfStandard

    Public Class swfrmWfStandard
        Inherits Form

        ''' <summary>
        ''' Made before the screen's InitializeComponent runs, which begins and ends its init.
        ''' </summary>
        Protected myDataset As New DataSet
        ''' <summary>
        ''' Set by a screen that writes its own data in SaveComplete.
        ''' </summary>
        Public bManualSave As Boolean
        Public ZTableName As String
        Public ZScreenId As Integer

        ''' <summary>
        ''' The screens' designers scale from 9 x 18, the size of this font.
        ''' </summary>
        Public Sub New()
            Font = New Font("Microsoft Sans Serif", 12.0!)
        End Sub

        Public Overridable Function LoadComplete(ByVal bnew As Boolean) As Boolean
            Return True
        End Function

        Public Overridable Function SaveComplete() As Boolean
            Return True
        End Function

        Public Overridable Function ScreenHasDataCustom() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' The save routine the host runs when the user saves. With bManualSave set the fields are
        ''' left to the screen; saving fields by their ZTableName and ZColumnName is the host's and
        ''' not part of this stand-in.
        ''' </summary>
        Public Function SaveData() As Boolean
            Return SaveComplete()
        End Function

    End Class

End Namespace
