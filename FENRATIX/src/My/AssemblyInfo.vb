' The product name the main window's title shows (Application.ProductName).
<Assembly: System.Reflection.AssemblyProduct("FENRATIX")>
