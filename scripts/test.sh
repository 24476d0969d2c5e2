#!/usr/bin/env bash
# Installs what is missing (Mono, Xvfb, lrzsz with socat as the carrier's BBS in the transfer tests, vsftpd and
# openssh-server as the carriers', backup's and update check's FTP and SFTP servers), builds both parts, the stand-ins
# and the tests, starts the two servers and runs the tests under Mono with xunit's console runner.
set -euo pipefail
cd "$(dirname "$0")/.."
need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v xvfb-run >/dev/null || need+=(xvfb xauth)
command -v sz >/dev/null || need+=(lrzsz)
command -v socat >/dev/null || need+=(socat)
[ -x /usr/sbin/vsftpd ] || need+=(vsftpd)
[ -x /usr/sbin/sshd ] || need+=(openssh-server)
if [ ${#need[@]} -gt 0 ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi
dotnet build stubs/SqlServer/SqlServer.csproj -nologo -v q
dotnet build tests/TransferStudio.Tests/TransferStudio.Tests.csproj -nologo -v q
dotnet build tests/V6.Tests/V6.Tests.vbproj -nologo -v q
# A local FTP server (vsftpd) and SFTP server (sshd) on 127.0.0.1 and free ports, each with its config in a temporary
# folder, for a throwaway user named as the update check logs in; stopped by their process ids on exit, pass or fail.
srv=$(mktemp -d)
chmod 755 "$srv"
mkdir "$srv/home"
id -u updateuser >/dev/null 2>&1 || useradd -M -s /bin/bash updateuser
usermod -d "$srv/home" updateuser
echo 'updateuser:PASSWORD_PLACEHOLDER' | chpasswd
chown updateuser "$srv/home"
free_port() { python3 -c 'import socket; s=socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])'; }
ftp_port=$(free_port)
sftp_port=$(free_port)
printf '%s\n' listen=YES listen_address=127.0.0.1 "listen_port=$ftp_port" background=NO anonymous_enable=NO \
    local_enable=YES write_enable=YES local_umask=022 pam_service_name=vsftpd seccomp_sandbox=NO >"$srv/vsftpd.conf"
ssh-keygen -q -t rsa -N '' -f "$srv/host_rsa"
printf '%s\n' "Port $sftp_port" "ListenAddress 127.0.0.1" "HostKey $srv/host_rsa" "PidFile $srv/sshd.pid" UsePAM\ no \
    PasswordAuthentication\ yes StrictModes\ no "Subsystem sftp internal-sftp" >"$srv/sshd_config"
mkdir -p /run/sshd
/usr/sbin/vsftpd "$srv/vsftpd.conf" &
ftp_pid=$!
/usr/sbin/sshd -D -e -f "$srv/sshd_config" 2>"$srv/sshd.log" &
sftp_pid=$!
trap 'kill $ftp_pid $sftp_pid 2>/dev/null; wait $ftp_pid $sftp_pid 2>/dev/null; rm -rf "$srv"' EXIT
for port in $ftp_port $sftp_port; do
    for _ in $(seq 50); do (: >"/dev/tcp/127.0.0.1/$port") 2>/dev/null && break; sleep 0.1; done
done
export V6_TEST_FTP="127.0.0.1:$ftp_port:$sftp_port:updateuser:PASSWORD_PLACEHOLDER:$srv/home"
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
log=$(mktemp)
status=0
timeout 2400 xvfb-run -a mono "$runner" \
    tests/TransferStudio.Tests/bin/Debug/net48/TransferStudio.Tests.dll \
    tests/V6.Tests/bin/Debug/net48/V6.Tests.dll -noshadow 2>&1 | tee "$log" || status=$?
total=$(grep -oE 'Total: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
failed=$(grep -oE 'Failed: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
errors=$(grep -oE 'Errors: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
skipped=$(grep -oE 'Skipped: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
rm -f "$log"
failed=$((failed + errors))
echo "$((total - failed - skipped)) passed, $failed failed"
[ "$status" -eq 0 ] && [ "$failed" -eq 0 ] && [ "$total" -gt 0 ]
