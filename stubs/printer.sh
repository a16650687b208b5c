# The printer stand-in: Debian's cups with cups-pdf, which writes each print job as a PDF into the
# printing user's ~/PDF. Sourced by start.sh and test.sh; printer_start makes sure a default
# printer exists: without one, cupsd is started and a cups-pdf queue named PDF made the default.
printer_start() {
  lpstat -d 2>/dev/null | grep -q 'system default destination:' && return
  lpstat -r 2>/dev/null | grep -q 'is running' || cupsd
  for i in 1 2 3 4 5; do lpstat -r 2>/dev/null | grep -q 'is running' && break; sleep 1; done
  lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
  lpadmin -d PDF
}
