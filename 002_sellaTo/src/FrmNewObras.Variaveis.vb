' Declares the form's constructor, its disposal of designer components, and private state: the
' culture's decimal separator, flags, and one instance each of cl_Obras and Cl_Autos.
Partial Public Class FrmNewObras
  Inherits Form

#Region " Windows Form Designer generated code "

  Public Sub New()
    InitializeComponent()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then components.Dispose()
    Finally
      ' Sitting in Finally, the base disposal still runs if disposing components throws.
      MyBase.Dispose(disposing)
    End Try
  End Sub

#End Region

  Dim myQueroSair As Boolean = False
#Region "Variaveis"
  ''' <summary>
  ''' This is read once when the form is constructed, so later culture changes are not seen.
  ''' </summary>
  Private DecimalSeparator As String = Application.CurrentCulture.NumberFormat.NumberDecimalSeparator
  Private bValidar As Boolean = False
  Private oObra As New cl_Obras
  Private oAuto As New Cl_Autos
#End Region


#Region "Controla o Desing visual"

  Private IgnoraKeydows As Boolean = False

#End Region
End Class
