#!/usr/bin/env bash
# Stand-in for Windows paths under Mono 6.8: with MONO_IOMAP=all, opening "C:\Stock\AtomBrokerData\X" reaches
# ./C:/Stock/AtomBrokerData/X, but File.Exists looks for a file named with the backslashes. This links each such
# name, in the folder given (the program's working folder), to the file that the program writes and reads; the
# files that the program writes only on closing start empty, so that no link points at nothing.
set -euo pipefail
cd "$1"
mkdir -p C:/Stock/AtomBrokerData/TD_CA
for f in WindowSettings.txt TD_CA/TDHolding.txt TD_CA/TDOrders.txt; do
  [ -e "C:/Stock/AtomBrokerData/$f" ] || : > "C:/Stock/AtomBrokerData/$f"
done
for f in AppSettings.txt WindowSettings.txt TD_CA/Template_OrderValidation.txt TD_CA/Template_OrderSetOrder.txt \
         TD_CA/TDHolding.txt TD_CA/TDOrders.txt; do
  ln -sfn "C:/Stock/AtomBrokerData/$f" "C:\\Stock\\AtomBrokerData\\${f//\//\\}"
done
