#!/usr/bin/env bash
# Builds both programs and the stand-ins, starts on this machine what they need (the SQL Server
# stand-in, an X display, the PDF printer) and lays out the C: drive as Mono maps it. Then:
#   ./run.sh test          runs all tests
#   ./run.sh 001 [mode]    starts the "Configuraciones" window; mode is line 2 of its settings
#                          (Prog as shipped keeps the window open, any other prints the batch)
#   ./run.sh matricial     prints the next pending cheque
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Cheques.slnx -nologo -v q

mkdir -p run
if ! (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then
    nohup dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll POSICIONIMPRESION.sql run/POSICIONIMPRESION.db > run/sqlserver.log 2>&1 &
    until (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; do sleep 0.5; done
fi

# An X display: the one given, else the Xvfb an earlier run started, else a new Xvfb.
[ -n "${DISPLAY:-}" ] || export DISPLAY=:$(cat run/display 2> /dev/null)
if ! xdotool getdisplaygeometry > /dev/null 2>&1; then
    rm -f run/display
    Xvfb -displayfd 3 -screen 0 1280x1024x24 3> run/display > /dev/null 2>&1 &
    until [ -s run/display ] && DISPLAY=:$(cat run/display) xdotool getdisplaygeometry > /dev/null 2>&1
    do kill -0 $!; sleep 0.2; done
    export DISPLAY=:$(cat run/display)
fi

if ! lpstat -p PDF > /dev/null 2>&1; then
    pgrep -x cupsd > /dev/null || cupsd
    until lpstat -r 2>/dev/null | grep -q "is running"; do sleep 0.5; done
    # Mono draws each unit of a printer page as a point, so the cheque needs a page wider than A4.
    lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E -o PageSize=Ledger 2> /dev/null
    lpadmin -d PDF
fi

cheque=/Dorrolor/Millenium/Formato/Cheque
mkdir -p $cheque/Matricial
cp 002_WindowsApplication1/src/bin/Debug/net48/* $cheque/Matricial/
[ -f $cheque/cheques.txt ] || cp stubs/cheques.txt $cheque/
ln -sfn / run/C:

case "${1:-}" in
    test)
        dotnet test 001_WindowsApplication1/tests --no-build
        dotnet test 002_WindowsApplication1/tests --no-build ;;
    001)
        mkdir -p run/001
        cp -r 001_WindowsApplication1/src/bin/Debug/net48/. run/001/
        [ -z "${2:-}" ] || sed -i "2s/.*/Modo:$2/" run/001/ConfiguracionVBnetCX.txt
        cd run && mono 001/WindowsApplication1.exe ;;
    matricial)
        cd run && mono $cheque/Matricial/Matricial.exe ;;
    *)
        sed -n '2,7p' "$0"; exit 2 ;;
esac
