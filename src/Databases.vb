''' <summary>
''' Holds one shared instance each of the manager, settings, households, organizations and
''' transactions stores, reachable anywhere through the class name.
''' </summary>
Public Class Databases
  Public Shared DatabaseManager As Database_MANAGER
  Public Shared Settings        As Database_Settings
  Public Shared Households     As Database_Households
  Public Shared Organizations  As Database_Organizations
  Public Shared Transactions    As Database_Transactions
End Class
