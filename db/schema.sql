-- The classrooms and the teachers' bookings behind the rooms window, with a few rooms to show.
CREATE TABLE aulas (
    idaula serial PRIMARY KEY,
    numero integer NOT NULL,
    nombre text NOT NULL,
    capacidad integer NOT NULL,
    modulo text NOT NULL,
    proyector boolean NOT NULL,
    disponibilidad boolean NOT NULL DEFAULT true
);

CREATE TABLE reservas (
    idreserva serial PRIMARY KEY,
    idaula integer NOT NULL REFERENCES aulas,
    profesor text NOT NULL,
    materia text NOT NULL,
    fecha date NOT NULL,
    horainicio time NOT NULL,
    horafin time NOT NULL,
    estado text NOT NULL DEFAULT 'Confirmada'
);

INSERT INTO aulas (numero, nombre, capacidad, modulo, proyector, disponibilidad) VALUES
    (101, 'Aula 101', 15, 'A', false, true),
    (102, 'Aula 102', 25, 'A', true, true),
    (201, 'Laboratorio 201', 20, 'B', true, true),
    (202, 'Aula 202', 30, 'B', false, true),
    (301, 'Salón de actos', 100, 'C', true, true),
    (302, 'Aula 302', 60, 'C', true, false);
