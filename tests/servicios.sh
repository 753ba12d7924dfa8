#!/usr/bin/env bash
# Starts the local servers the tests use (idempotent): MariaDB on 127.0.0.1:3306 with its own
# datadir outside the work tree, user albenia/albenia.
set -e
DATOS=${ALBENIA_SERVICIOS:-/tmp/albenia-servicios}
mkdir -p "$DATOS"

if ! mariadb-admin --protocol=tcp -h 127.0.0.1 -P 3306 -ualbenia -palbenia ping >/dev/null 2>&1; then
  if [ ! -d "$DATOS/mariadb/mysql" ]; then
    mariadb-install-db --user=root --datadir="$DATOS/mariadb" --auth-root-authentication-method=normal >/dev/null
  fi
  (mariadbd --user=root --datadir="$DATOS/mariadb" --bind-address=127.0.0.1 --port=3306 \
     --socket="$DATOS/mariadb.sock" --pid-file="$DATOS/mariadb.pid" >"$DATOS/mariadb.log" 2>&1 &)
  for i in $(seq 1 60); do
    mariadb-admin --socket="$DATOS/mariadb.sock" -uroot ping >/dev/null 2>&1 && break
    sleep 1
  done
  mariadb --socket="$DATOS/mariadb.sock" -uroot -e "CREATE USER IF NOT EXISTS 'albenia'@'%' IDENTIFIED BY 'albenia'; CREATE USER IF NOT EXISTS 'albenia'@'localhost' IDENTIFIED BY 'albenia'; GRANT ALL ON *.* TO 'albenia'@'%' WITH GRANT OPTION; GRANT ALL ON *.* TO 'albenia'@'localhost' WITH GRANT OPTION; FLUSH PRIVILEGES;"
fi

# --- CUPS (parts 002/006 tests): the raw queue AlbeNiaPrueba hands each job's bytes unchanged to
# socket://127.0.0.1:9109, where the test listens. Needs Debian's cups and cups-client.
if ! lpstat -r 2>/dev/null | grep -q "is running"; then
  cupsd
  for i in $(seq 1 30); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.2; done
fi
lpstat -v AlbeNiaPrueba >/dev/null 2>&1 || lpadmin -p AlbeNiaPrueba -E -v socket://127.0.0.1:9109
cancel -a AlbeNiaPrueba >/dev/null 2>&1 || true

# --- FTP and SFTP (part 003 tests): vsftpd on 127.0.0.1:2121, anonymous with upload, delete and
# rename, rooted at $DATOS/ftp (folders bajada/ and subida/); sshd on 127.0.0.1:22 with its own
# host key. Needs Debian's vsftpd and openssh-server.
if ! (exec 3<>/dev/tcp/127.0.0.1/2121) 2>/dev/null; then
  mkdir -p "$DATOS/ftp/bajada" "$DATOS/ftp/subida" "$DATOS/vsftpd-vacio"
  chown root:root "$DATOS/ftp" && chmod 755 "$DATOS/ftp" "$DATOS/vsftpd-vacio"
  chown ftp "$DATOS/ftp/bajada" "$DATOS/ftp/subida"
  cat > "$DATOS/vsftpd.conf" <<CONF
listen=YES
listen_address=127.0.0.1
listen_port=2121
background=YES
seccomp_sandbox=NO
anonymous_enable=YES
no_anon_password=YES
local_enable=NO
write_enable=YES
anon_upload_enable=YES
anon_mkdir_write_enable=YES
anon_other_write_enable=YES
anon_umask=022
anon_root=$DATOS/ftp
secure_chroot_dir=$DATOS/vsftpd-vacio
pasv_address=127.0.0.1
pasv_min_port=30100
pasv_max_port=30199
vsftpd_log_file=$DATOS/vsftpd.log
CONF
  vsftpd "$DATOS/vsftpd.conf"
  for i in $(seq 1 30); do (exec 3<>/dev/tcp/127.0.0.1/2121) 2>/dev/null && break; sleep 0.2; done
fi
if ! (exec 3<>/dev/tcp/127.0.0.1/22) 2>/dev/null; then
  [ -f "$DATOS/ssh_host_ed25519_key" ] || ssh-keygen -q -t ed25519 -N '' -f "$DATOS/ssh_host_ed25519_key"
  mkdir -p /run/sshd
  /usr/sbin/sshd -f /dev/null -o ListenAddress=127.0.0.1 -o Port=22 \
    -o HostKey="$DATOS/ssh_host_ed25519_key" -o PidFile="$DATOS/sshd.pid"
  for i in $(seq 1 30); do (exec 3<>/dev/tcp/127.0.0.1/22) 2>/dev/null && break; sleep 0.2; done
fi

# --- Hosts that the code names (database servers, the SMTP relay) resolve to this machine, and
# the MariaDB users of the code's own connection strings exist with their (placeholder) passwords.
for h in db-server.example config-db.example db-procesamiento.example bd-procesamiento.example svrsql.example svrpruebas.example smtp.dreamhost.com; do
  grep -q "[[:space:]]$h\$" /etc/hosts || echo "127.0.0.1 $h" >> /etc/hosts
done
mariadb --protocol=tcp -h 127.0.0.1 -P 3306 -ualbenia -palbenia -e "
  DROP USER IF EXISTS ''@'localhost'; DROP USER IF EXISTS ''@'$(hostname)';
  CREATE USER IF NOT EXISTS 'appadmin'@'%' IDENTIFIED BY '<password>'; GRANT ALL ON *.* TO 'appadmin'@'%';
  CREATE USER IF NOT EXISTS 'appreader'@'%' IDENTIFIED BY '<password>'; GRANT ALL ON *.* TO 'appreader'@'%';
  CREATE USER IF NOT EXISTS '<usuario>'@'%' IDENTIFIED BY '<contrasena>'; GRANT ALL ON *.* TO '<usuario>'@'%';
  CREATE USER IF NOT EXISTS 'usuario_config'@'%' IDENTIFIED BY '<PASSWORD>'; GRANT ALL ON *.* TO 'usuario_config'@'%';"

# --- AWS S3 and SQS (part 004/010 tests): the moto server on 127.0.0.1:5000 (Python's moto, which
# this machine kind ships). The tests point the AWS SDK at it with AWS_ENDPOINT_URL.
if ! (exec 3<>/dev/tcp/127.0.0.1/5000) 2>/dev/null; then
  (nohup python3 -m moto.server -H 127.0.0.1 -p 5000 >"$DATOS/moto.log" 2>&1 &)
  for i in $(seq 1 60); do (exec 3<>/dev/tcp/127.0.0.1/5000) 2>/dev/null && break; sleep 0.5; done
fi

# --- PuertosAbiertos (part 004/010 tests) probes s3.amazonaws.com:4430: it resolves to this machine too.
grep -q "[[:space:]]s3.amazonaws.com\$" /etc/hosts || echo "127.0.0.1 s3.amazonaws.com" >> /etc/hosts

# --- X display (part 009 tests): the WinForms windows need one; Xvfb on :99. The test run must
# have DISPLAY=:99 in its environment. Needs Debian's xvfb.
if ! pgrep -f "Xvfb :99" >/dev/null; then
  rm -f /tmp/.X11-unix/X99 /tmp/.X99-lock
  (Xvfb :99 -screen 0 1280x1024x24 -nolisten tcp >"$DATOS/xvfb.log" 2>&1 &)
  for i in $(seq 1 50); do [ -S /tmp/.X11-unix/X99 ] && break; sleep 0.2; done
fi
