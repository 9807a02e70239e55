#!/usr/bin/env bash
# Avvia uno dei tre programmi sotto Mono: ./avvia.sh fe_pdv | fe_pdv_form | config_fe_pdv
# Installa in /fatt_elett/ (il C:\fatt_elett\ del codice) i programmi compilati da build.sh, lo script
# stand-in di invio / ricezione e, se manca, info_applicazione.txt; poi imposta gli stand-in di stubs/.
set -e
qui=$(cd "$(dirname "$0")" && pwd)
case "$1" in
    fe_pdv | fe_pdv_form | config_fe_pdv) ;;
    *) echo "uso: $0 fe_pdv | fe_pdv_form | config_fe_pdv" >&2; exit 2 ;;
esac
mkdir -p /fatt_elett
for parte in fe_pdv fe_pdv_form App; do
    cp --remove-destination "$qui/$parte"/src/bin/Debug/net48/*.exe "$qui/$parte"/src/bin/Debug/net48/*.pdb /fatt_elett/
done
cp --remove-destination "$qui/stubs/fe_pdv.exe.config" "$qui/stubs/invia_ricevi.php" /fatt_elett/
[ -e /fatt_elett/info_applicazione.txt ] || cp "$qui/info_applicazione.txt" /fatt_elett/
. "$qui/stubs/ambiente.sh"
# Mono da' ai processi altrui il nome del proprio eseguibile: una copia di mono per programma, con il suo
# nome, fa si' che Process.GetProcessesByName lo trovi, come su Windows (seconda istanza di fe_pdv). Le copie
# servono tutte: un .exe avviato da un altro programma parte con la sua (execve in stubs/cdrive.c).
mkdir -p /fatt_elett/mono
mono=$(readlink -f "$(command -v mono)")
for programma in fe_pdv fe_pdv_form config_fe_pdv; do
    cmp -s "$mono" "/fatt_elett/mono/$programma" || cp --remove-destination "$mono" "/fatt_elett/mono/$programma"
done
exec "/fatt_elett/mono/$1" "/fatt_elett/$1.exe"
