; blink test
        list p=18f452
        cblock 0x030
        flags
        ticks
        endc
DELAY   equ 3
        org 0x0000
init    clrf flags
        movlw DELAY
wait    decfsz ticks, F
        bra wait
        bsf flags, 0
done    goto init
        end
