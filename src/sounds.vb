''' <summary>
''' Names every sound file as a path relative to the audio folder. AudioPlayer.Play prefixes these
''' paths with pc\audio\TTAudio\ and also uses each string as its MCI alias. The same field must
''' therefore be passed to StopAudio, PauseAudio or ResumeAudio to reach a sound that is playing.
''' </summary>
Public Class Sounds
    ''' <summary>
    ''' D0 to D10 map the numbers 0 to 10 to the digit files of the same name in general\tcs.
    ''' </summary>
    Public Shared D0 As String = "general\tcs\0.wav"
    Public Shared D1 As String = "general\tcs\1.wav"
    Public Shared D2 As String = "general\tcs\2.wav"
    Public Shared D3 As String = "general\tcs\3.wav"
    Public Shared D4 As String = "general\tcs\4.wav"
    Public Shared D5 As String = "general\tcs\5.wav"
    Public Shared D6 As String = "general\tcs\6.wav"
    Public Shared D7 As String = "general\tcs\7.wav"
    Public Shared D8 As String = "general\tcs\8.wav"
    Public Shared D9 As String = "general\tcs\9.wav"
    Public Shared D10 As String = "general\tcs\10.wav"
    ''' <summary>
    ''' These fields are Shared and writable, so assigning one changes the file that every later
    ''' caller plays.
    ''' </summary>
    Public Shared BTTF1TTCutscene As String = "unused\cutscene.wav"
    Public Shared BTTF1TTInstant As String = "unused\instant.wav"
    Public Shared ColonBlink As String = "general\tcs\colonblink.wav"
    ''' <summary>
    ''' DelStarting and DelStartingStop point at the engine-fail files, not at delstart.wav.
    ''' </summary>
    Public Shared DelStarting As String = "general\delorean\engine\delenginefail.wav"
    Public Shared DelStartingStop As String = "general\delorean\engine\delenginefailstop.wav"
    Public Shared DelStart As String = "general\delorean\engine\delstart.wav"
    Public Shared DelStop As String = "general\delorean\engine\delstop.wav"
    Public Shared DocTruck As String = "general\doctruck.wav"
    Public Shared DoorOpen As String = "general\delorean\dooropen.wav"
    Public Shared DoorOpenIced As String = "general\delorean\dooropeniced.wav"
    Public Shared DoorClose As String = "general\delorean\doorclose.wav"
    Public Shared Empty As String = "general\empty.wav"
    Public Shared EmptySingleBeep As String = "general\empty_singlebeep.wav"
    Public Shared HoverAcc As String = "bttf2\hover\hover_acc.wav"
    Public Shared HoverOFF As String = "bttf2\hover\HoverOff.wav"
    Public Shared HoverON As String = "bttf2\hover\HoverOn.wav"
    Public Shared HoverRev As String = "bttf2\hover\HoverRev.wav"
    Public Shared HoverUp As String = "bttf2\hover\HoverUp.wav"
    Public Shared IceDel As String = "general\delorean\IceDel.wav"
    Public Shared InfoBeep As String = "general\infobeep.wav"
    Public Shared InputEnter As String = "general\tcs\input_enter.wav"
    Public Shared InputError As String = "general\tcs\input_error.wav"
    Public Shared InputOFF As String = "general\tcs\input_off.wav"
    Public Shared InputON As String = "general\tcs\input_on.wav"
    Public Shared Mute As String = "general\mute.wav"
    Public Shared Pluto As String = "bttf1\pluto.wav"
    Public Shared TakePluto As String = "bttf1\TakePluto.wav"
    Public Shared DelConverted As String = "bttf1\DelConverted.wav"
    Public Shared Reentry As String = "general\reentry.wav"
    Public Shared Reentry3 As String = "bttf3\reentry3.wav"
    Public Shared Sparks As String = "general\sparks.wav"
    Public Shared Sparks3 As String = "bttf3\sparks3.wav"
    Public Shared Start As String = "general\Start.wav"
    Public Shared TimeTravel As String = "general\time_travel.wav"
    Public Shared TimeTravel3 As String = "bttf3\time_travel3.wav"
    Public Shared TimeTravelCutscene As String = "general\time_travel_cutscene.wav"
    Public Shared TimeTravelCutscene3 As String = "bttf3\time_travel_cutscene3.wav"
    Public Shared TimeTravelPlate As String = "bttf1\time_travel_plate.wav"
    Public Shared Trash As String = "bttf2\trash.wav"
    Public Shared TrashQuick As String = "bttf2\trash_quick.wav"
    Public Shared Vent As String = "bttf1\vent.wav"
    ''' <summary>
    ''' None of these paths contains a space. Play quotes the file name but not the alias, so new
    ''' entries should stay free of spaces to keep the alias a single MCI token.
    ''' </summary>
    Public Shared KittScanner As String = "KITT\Scanner.wav"
    Public Shared KittSPMActivate As String = "KITT\SPMActivate.wav"
    Public Shared KittSPMDeactivate As String = "KITT\SPMDeactivate.wav"
    Public Shared KittGetIn As String = "KITT\GetIn.wav"
    ''' <summary>
    ''' KittSPMOn holds the same path as KittSPMActivate, and KittSPMOff the same as
    ''' KittSPMDeactivate. Since the path is the alias, a sound started through one field can be
    ''' stopped through the other.
    ''' </summary>
    Public Shared KittSPMOn As String = "KITT\SPMActivate.wav"
    Public Shared KittSPMOff As String = "KITT\SPMDeactivate.wav"
    Public Shared KittTurboBoost As String = "KITT\TurboBoost.wav"
    Public Shared KittVoice As String = "KITT\Voice.wav"
    Public Shared KittRocketLauncher As String = "KITT\RLauncher.wav"
    Public Shared KittPursuitMode As String = "KITT\PMode.wav"
    Public Shared KittWhereGoing As String = "KITT\WhereGoing.wav"
    Public Shared KittBack As String = "KITT\Back.wav"
    Public Shared KittArr As String = "KITT\Arr.wav"
    Public Shared KittMicroJam As String = "KITT\MicroJam.wav"
End Class
