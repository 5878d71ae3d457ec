#!/bin/sh
# Stand-in for sniper.bat, which starts the trading bot: outside code that buys on an exchange and
# is not rebuilt here. It places no order; it reads the settings from tokens.js in the working
# folder and appends to bot.log the line saying what the bot would do.
value() { sed -n "$1p" tokens.js | sed 's/^[^:]*://; s/[", ]//g'; }
echo "buy $(value 10) of $(value 6) (purchaseAmount $(value 3), buy $(value 8), autosell $(value 9))" >> bot.log
