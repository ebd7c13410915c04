''' <summary>
''' Six weapon kinds stored as one byte, numbered 0 (Bullet) through 5 (Pulse) by declaration order.
''' </summary>
Public Enum WeaponTypes As Byte
    Bullet
    Rocket
    Missile
    Ray
    Plasma
    Pulse
End Enum
