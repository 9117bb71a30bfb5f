#!/bin/bash
# The printer's stand-in for runs and tests (CUPS + a CUPS-PDF queue); not the product.
[ -f /run/cups/cupsd.pid ] && kill "$(cat /run/cups/cupsd.pid)" 2>/dev/null
true
