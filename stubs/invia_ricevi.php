<?php
/*
 * Stand-in dello script di invio / ricezione che parla con l'intermediario (eseguito da php-cli).
 * Uso: php invia_ricevi.php <file di configurazione>
 * La cartella $server fa le veci del server: sposta ogni .xml di $dirinvio in $server\in\ e ogni
 * file di $server\out\ in $dirricezione, con una riga per file; "ERRORE" per una cartella mancante.
 */
include $argv[1];

function sposta($da, $a, $soloXml, $azione)
{
    foreach ([$da, $a] as $cartella) {
        if (!is_dir($cartella)) {
            echo "ERRORE, cartella non trovata: $cartella\n";
            return;
        }
    }
    foreach (scandir($da) as $file) {
        if (is_file($da . '/' . $file) && (!$soloXml || strtolower(pathinfo($file, PATHINFO_EXTENSION)) === 'xml')) {
            rename($da . '/' . $file, $a . '/' . $file);
            echo "$azione: $file\n";
        }
    }
}

sposta($dirinvio ?? '', ($server ?? '') . '\in', true, 'Inviato');
sposta(($server ?? '') . '\out', $dirricezione ?? '', false, 'Ricevuto');
