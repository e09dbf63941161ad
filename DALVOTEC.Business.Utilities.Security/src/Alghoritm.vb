' Declares the Alghoritm enumeration with four members whose values step by 50.
Imports System
Imports System.Security.Cryptography

Public Enum Alghoritm
    Hex = 100
    HexString = 150
    Rijndael = 200
    RC2 = 250
End Enum
