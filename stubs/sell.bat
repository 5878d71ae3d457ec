#!/bin/sh
# Stand-in for sell.bat, which has the trading bot sell: outside code that trades on an exchange and
# is not rebuilt here. It places no order; it reads the settings from tokens.js in the working
# folder and appends to bot.log the line saying what the bot would do.
value() { sed -n "$1p" tokens.js | sed 's/^[^:]*://; s/[", ]//g'; }
echo "sell $(value 6) (purchaseAmount $(value 3), autosell $(value 9))" >> bot.log
