Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Audio

''' <summary>
''' Holds game state, loaded textures, sounds, fonts and settings as module-level fields that the
''' rest of the program shares; SaveGame and LoadGame persist three of them.
''' </summary>
Module ResursGame
    Public Rnd As New Random
    Public frameMs As Single
    ''' <summary>
    ''' Starts at scene 3 until other code assigns it.
    ''' </summary>
    Public Scene As Integer = 3
    '--------------------------
    'Ресурсы
    Public PoleT As Texture2D
    Public PanelT As Texture2D
    Public FonT As Texture2D
    Public HelpT As Texture2D
    '
    Public WithEvents graphics As GraphicsDeviceManager
    Public WithEvents spriteBatch As SpriteBatch
    '-----------------------------
    Public sFs As SpriteFont
    Public tM As Vector2
    Public kM As Integer
    '---------------------------
    Public StepS As SoundEffect
    Public BoiS As SoundEffect
    Public ZalpS As SoundEffect
    Public VicS As SoundEffect
    Public ProvS As SoundEffect
    '-----------------------------------------
    Public xK As Integer = -1
    Public yK As Integer = -1
    Public Naj As Boolean = False
    ''' <summary>
    ''' 80 unit slots; the indexes 0 to 79 match the reset loop in PoleZero and the indexes used in
    ''' Maps.
    ''' </summary>
    Public A(79) As Armiy
    ''' <summary>
    ''' Starts at -1, one below the first slot index 0 of A.
    ''' </summary>
    Public AA As Integer = -1
    Public HodTrue As Boolean = False
    Public HodVraga As Boolean = False
    Public Lm As Integer = 0
    '------------------------------------------
    Public RodV As Integer = -1
    '----------------
    Public Strana As Integer = 0
    '-------------
    Public activ As Boolean = False
    '---------------
    Public FilR As New IniFile(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\date.ini")
    Public fullS As Integer = 1
    '----------
    Public pokaz As Integer = 0

    ''' <summary>
    ''' Writes under the same sections and keys that LoadGame reads, so renaming either side breaks
    ''' the round trip.
    ''' </summary>
    Public Sub SaveGame()
        With FilR
            .WriteInteger("Re", "L", KartaUr.Level)

            '------------
            .WriteInteger("Menu", "Full", fullS)
            ' Рекламилка
            .WriteInteger("Menu", "Rek", pokaz)
        End With
    End Sub
    ''' <summary>
    ''' Overwrites KartaUr.Level, fullS and pokaz with the stored values, replacing the field
    ''' initializers fullS = 1 and pokaz = 0.
    ''' </summary>
    Public Sub LoadGame()
        With FilR
            ' Defaults when the file or a key is missing: level 1, fullS 1, counter 0.
            KartaUr.Level = .GetInteger("Re", "L", 1)
            '------------------
            fullS = .GetInteger("Menu", "Full", 1)
            ' Рекламилка
            pokaz = .GetInteger("Menu", "Rek", 0)
        End With
    End Sub
End Module
