# Variabili degli stand-in di Windows, lette da avvia.sh e build.sh (qui = cartella del progetto):
# il disco C: e la console (libcdrive.so), i percorsi con "\" di Mono e il registro di .NET.
export MONO_IOMAP=all
export LD_PRELOAD="$qui/stubs/libcdrive.so"
export MONO_REGISTRY_PATH="$qui/stubs/registry"
