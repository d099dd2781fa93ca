#!/usr/bin/env bash
# Stand-in for the Mode-S receiver (a device): it is not the receiver, it only serves a recorded
# BaseStation (SBS) feed. It listens on 127.0.0.1, sends each client that connects the lines of
# an SBS file one at a time, CRLF-ended, and keeps the connection open until it is stopped.
# Usage: stubs/receiver.sh [port (30003)] [SBS file (stubs/sample.sbs)]
if [ -n "$SBS_FILE" ]; then
    # socat runs this for each client, with the connection on standard input and output.
    while IFS= read -r line; do printf '%s\r\n' "$line"; sleep 0.2; done < "$SBS_FILE"
    exec cat > /dev/null
fi
export SBS_FILE=$(realpath "${2:-$(dirname "$0")/sample.sbs}")
exec socat TCP-LISTEN:"${1:-30003}",bind=127.0.0.1,reuseaddr,fork EXEC:"$(realpath "$0")"
