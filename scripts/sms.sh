#!/usr/bin/env bash
# Sourced by test.sh after db.sh: builds and starts the SMS gateway stand-in (stubs/SmsGateway) on
# 127.0.0.1:8091 unless this checkout's already runs. It keeps the messages in $SMS_LOG (.db/sms.log), which the
# tests read. Sets SMS_STARTED=1 when it started it, so that stop_sms stops only what it started.
export SMS_LOG=$PWD/.db/sms.log
SMS_STARTED=0
if ! kill -0 "$(cat .db/sms.pid 2>/dev/null)" 2>/dev/null; then
  dotnet build stubs/SmsGateway/SmsGateway.vbproj -nologo -v q
  mono stubs/SmsGateway/bin/Debug/net461/SmsGateway.exe http://127.0.0.1:8091/ "$SMS_LOG" & echo $! >.db/sms.pid
  SMS_STARTED=1
  for _ in $(seq 40); do (echo >/dev/tcp/127.0.0.1/8091) 2>/dev/null && break; sleep 0.25; done
fi
stop_sms() { [ "$SMS_STARTED" = 1 ] && kill "$(cat .db/sms.pid)" 2>/dev/null; true; }
