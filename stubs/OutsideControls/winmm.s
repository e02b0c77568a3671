# Stand-in for PlaySound in Windows' winmm.dll (027 Sys200_02/03, 003 Sys700_05_Sound23 declare it).
# There is no sound device to reach: PlaySound returns TRUE at once, as it does on Windows for an
# asynchronous play, instead of Mono throwing DllNotFoundException. OutsideControls.vbproj assembles
# this into run/bin/libwinmm.so with GNU as and ld (binutils: Debian's mono-runtime-common depends on it,
# so no C compiler is needed), x86-64 only; Mono finds it there for "winmm.dll".
        .text
        .globl  PlaySound
        .type   PlaySound, @function
PlaySound:
        movl    $1, %eax
        ret
        .section .note.GNU-stack,"",@progbits
