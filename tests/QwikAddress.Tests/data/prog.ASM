; blink test
        list p=18f452
        cblock 0x130
        flags
        ticks
        endc
DELAY   equ 3
        org 0x0000
init    clrf flags
        movlw DELAY
wait    decfsz ticks, F
        bra wait
        bsf flags, 0    ; no macro, cblock or equ here
done    goto init
again
spin    bra spin
        cblock 0x130
        scratch
        endc
        end
