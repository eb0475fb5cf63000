; loop test
        org 0x0000
main    clrf PORTB
;       IF_ PORTA, 0 == 1
        btfss PORTA, 0
        bra _endif1
        incf PORTB, F
;       ENDIF_
_endif1
        bra main
        end
