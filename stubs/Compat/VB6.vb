' Stand-in for Microsoft.VisualBasic.Compatibility.VB6 (the VB6 compatibility library, not to be
' had here): the control arrays of the upgrade designer and the support functions that the
' programs call.
Imports System.ComponentModel

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support
        ''' <summary>
        ''' Fixed at 15 twips a pixel, that is 96 DPI; the compatibility library takes the ratio
        ''' from the screen's resolution.
        ''' </summary>
        Private Const TwipsPerPixel As Double = 15

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X / TwipsPerPixel
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y / TwipsPerPixel
        End Function

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * TwipsPerPixel
        End Function

        ' A value in a user scale (ScaleLeft, ScaleWidth) to pixels of a control PixelWidth wide.
        Public Function ToPixelsUserX(ByVal X As Double, ByVal ScaleLeft As Double, ByVal ScaleWidth As Double, ByVal PixelWidth As Integer) As Double
            Return (X - ScaleLeft) * PixelWidth / ScaleWidth
        End Function

        Public Function GetItemString(ByVal LB As Object, ByVal Index As Integer) As String
            Return LB.GetItemText(LB.Items(Index))
        End Function

        Public Function CopyArray(ByVal Src As Array) As Array
            If Src Is Nothing Then Return Nothing
            Return CType(Src.Clone(), Array)
        End Function
    End Module

    ' A VB6 control array: the controls of one name told apart by their index.
    Public Class BaseControlArray(Of T As Component)
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly m_Items As New Dictionary(Of Short, T)

        Public Event Click As EventHandler
        Public Event SelectedIndexChanged As EventHandler

        Public Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As T
            Get
                Return m_Items(Index)
            End Get
        End Property

        Public Sub SetIndex(ByVal o As T, ByVal Index As Short)
            m_Items(Index) = o
            Dim c As Control = TryCast(o, Control)
            ' Only Click, and SelectedIndexChanged of combo boxes, reach the array's events here;
            ' the compatibility library's arrays also pass on the other events of their controls.
            If c IsNot Nothing Then AddHandler c.Click, AddressOf OnClick
            Dim cb As ComboBox = TryCast(o, ComboBox)
            If cb IsNot Nothing Then AddHandler cb.SelectedIndexChanged, AddressOf OnSelectedIndexChanged
        End Sub

        Public Function GetIndex(ByVal o As T) As Short
            For Each pair As KeyValuePair(Of Short, T) In m_Items
                If pair.Value Is o Then Return pair.Key
            Next
            Return -1
        End Function

        Private Sub OnClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Click(sender, e)
        End Sub

        Private Sub OnSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent SelectedIndexChanged(sender, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ButtonArray
        Inherits BaseControlArray(Of Button)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class ComboBoxArray
        Inherits BaseControlArray(Of ComboBox)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class LabelArray
        Inherits BaseControlArray(Of Label)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class RadioButtonArray
        Inherits BaseControlArray(Of RadioButton)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class OpenFileDialogArray
        Inherits BaseControlArray(Of OpenFileDialog)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class
End Namespace
