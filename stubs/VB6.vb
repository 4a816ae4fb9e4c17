' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility), which is not to be
' had off Windows: only the members the program calls. Compiled in only where the real one is missing.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support
        ''' <summary>
        ''' Formats as VB6 did for the styles the program passes: numbers take .NET's digit
        ''' placeholders ("0000000000"); in a date style "m" is the month ("dd-mmm-yyyy",
        ''' "yyyymmdd").
        ''' </summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            If TypeOf Expression Is Date Then
                Return CDate(Expression).ToString(Style.Replace("m", "M"))
            End If
            Return Strings.Format(Expression, Style)
        End Function
    End Module

    ''' <summary>
    ''' Holds the labels of a VB6 control array by their index.
    ''' </summary>
    Public Class LabelArray
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly oLabels As New Dictionary(Of Short, Label)

        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            Container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal o As Label, ByVal Index As Short)
            oLabels(Index) = o
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
