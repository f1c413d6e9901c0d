''' <summary>
''' The add-in's .NET window; AddinModule fills TextBox1 (the surname) and ListBox1 (the tables).
''' </summary>
Public Class Form1

End Class
